Option Explicit On
Imports ADODB
Imports VB = Microsoft.VisualBasic
Imports VBLibrary.VB6Methods
Imports VBLibrary.VB6VariantMethods
''' <summary>
''' Holds one row of SAU_LOT_CARGO_RISCO_PESS, keyed by company, branch, CodLotacao, CodCargo, risk
''' group, risk, registration date and person. The caller supplies the connection through BDConexao
''' and the database type through BDClasse. Outcomes are reported through Retorno, with errors shown
''' in dialogs instead of raised.
''' </summary>
Friend Class o77SauLotCrRsPess
    Implements IDisposable

    Const ctObj As String = "o77SauLotCrRsPess"

    'Variáveis de uso interno da classe
    Private mChaveExiste As Boolean
    Private mBuscaChave As Boolean
    Private mCnx As ADODB.Connection
    Private mDSet As ADODB.Recordset
    Private mRetorno As Short
    Private mTotalSet As Boolean
    Private mOrdemSet As Short
    Private mTipoBanco As Short        '3 = Access ; 5 = SQL Server

    'Valor das colunas
    Private mslrCodEmpresa As String
    Private mslrNroFilial As Short
    Private mslrCodLotacao As String
    Private mslrCodCargo As String
    Private mslrCodGrupoRisco As Short
    Private mslrCodRisco As Short
    Private mslrDataRegistro As Object
    Private mslrCodPessoa As Integer
    Private mslrGerTipoExposicao As Short
    Private mslrGerRiscoEliminado As Short
    Private mslrGerDataEliminacaoRisco As Object
    Private mslrGerProtecaoEpiEpc As Short
    Private mslrGerIntensConcentracao As String
    Private mslrGerTecnicaUtilizada As String
    Private mslrGerDescricaoRisco As String
    Private mslrGerDescricaoRisco1 As String
    Private mslrGerDescricaoRisco2 As String
    Private mslrGerDescricaoRisco3 As String
    Private mslrGerDescricaoRisco4 As String
    Private mslrGerDescricaoRisco5 As String
    Private mslrGerCausa As String
    Private mslrGerCausa1 As String
    Private mslrGerCausa2 As String
    Private mslrGerCausa3 As String
    Private mslrGerCausa4 As String
    Private mslrGerCausa5 As String
    Private mslrGerObservacao As String
    Private mslrGerObservacao1 As String
    Private mslrGerObservacao2 As String
    Private mslrGerObservacao3 As String
    Private mslrGerObservacao4 As String
    Private mslrGerObservacao5 As String
    Private mslrGerEpiNaoUsado As Short
    Private mslrInsalubridade As Short
    Private mslrPericulosidade As Short
    Private mslrAposEspecial As Short
    Private mslrDenomRisco As String
#Region "Initialize - Terminate"
    Private Sub Class_Initialize_VB6()

    End Sub

    Private Sub Class_Terminate_VB6()
        On Error Resume Next
        'UPGRADE_NOTE: Object mDSet may not be destroyed until it is garbage collected. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6E35BFF6-CD74-4B09-9689-3E1A43DF8969"'
        mDSet = Nothing
        'UPGRADE_NOTE: Object mCnx may not be destroyed until it is garbage collected. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6E35BFF6-CD74-4B09-9689-3E1A43DF8969"'
        mCnx = Nothing

    End Sub

    Public Sub New()
        MyBase.New()   'Incluído pelo Assistente para Conversão do Visual Basic
        'Valores default para as propriedades
        mChaveExiste = False
        mBuscaChave = False
        mCnx = Nothing
        mDSet = Nothing
        'TipoBanco 3 = Access ; 5 = SQL Server
        mTipoBanco = -1
        'Valores default para as colunas
        mslrCodEmpresa = ""
        mslrCodLotacao = ""
        mslrCodCargo = ""
        mslrGerIntensConcentracao = ""
        mslrGerTecnicaUtilizada = ""
        mslrGerDescricaoRisco = ""
        mslrGerDescricaoRisco1 = ""
        mslrGerDescricaoRisco2 = ""
        mslrGerDescricaoRisco3 = ""
        mslrGerDescricaoRisco4 = ""
        mslrGerDescricaoRisco5 = ""
        mslrGerCausa = ""
        mslrGerCausa1 = ""
        mslrGerCausa2 = ""
        mslrGerCausa3 = ""
        mslrGerCausa4 = ""
        mslrGerCausa5 = ""
        mslrGerObservacao = ""
        mslrGerObservacao1 = ""
        mslrGerObservacao2 = ""
        mslrGerObservacao3 = ""
        mslrGerObservacao4 = ""
        mslrGerObservacao5 = ""
        mslrDenomRisco = ""
        Class_Initialize_VB6()
    End Sub

#End Region

#Region "Properties"

    Public Property CodEmpresa() As String
        Get
            CodEmpresa = mslrCodEmpresa
        End Get
        Set(ByVal Value As String)
            mslrCodEmpresa = Value
        End Set
    End Property

    Public Property NroFilial() As Short
        Get
            NroFilial = mslrNroFilial
        End Get
        Set(ByVal Value As Short)
            mslrNroFilial = Value
        End Set
    End Property

    Public Property CodLotacao() As String
        Get
            CodLotacao = mslrCodLotacao
        End Get
        Set(ByVal Value As String)
            mslrCodLotacao = Value
        End Set
    End Property

    Public Property CodCargo() As String
        Get
            CodCargo = mslrCodCargo
        End Get
        Set(ByVal Value As String)
            mslrCodCargo = Value
        End Set
    End Property

    Public Property CodGrupoRisco() As Short
        Get
            CodGrupoRisco = mslrCodGrupoRisco
        End Get
        Set(ByVal Value As Short)
            mslrCodGrupoRisco = Value
        End Set
    End Property

    Public Property CodRisco() As Short
        Get
            CodRisco = mslrCodRisco
        End Get
        Set(ByVal Value As Short)
            mslrCodRisco = Value
        End Set
    End Property

    ''' <summary>
    ''' Holds a date or, after a null column, an empty string. It goes after the @ marker in every
    ''' key filter.
    ''' </summary>
    Public Property DataRegistro() As Object
        Get
            'UPGRADE_WARNING: Couldn't resolve default property of object DataRegistro. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
            DataRegistro = mslrDataRegistro
        End Get
        Set(ByVal Value As Object)
            'UPGRADE_WARNING: Couldn't resolve default property of object Value. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
            mslrDataRegistro = Value
        End Set
    End Property
    Public Property CodPessoa() As Integer
        Get
            CodPessoa = mslrCodPessoa
        End Get
        Set(ByVal Value As Integer)
            mslrCodPessoa = Value
        End Set
    End Property

    Public Property GerTipoExposicao() As Short
        Get
            GerTipoExposicao = mslrGerTipoExposicao
        End Get
        Set(ByVal Value As Short)
            mslrGerTipoExposicao = Value
        End Set
    End Property

    Public Property GerRiscoEliminado() As Short
        Get
            GerRiscoEliminado = mslrGerRiscoEliminado
        End Get
        Set(ByVal Value As Short)
            mslrGerRiscoEliminado = Value
        End Set
    End Property

    ''' <summary>
    ''' Can hold a date, "" or another value. Salva's insert stores NULL only for blank text; its
    ''' update stores NULL for anything IsDate6 rejects.
    ''' </summary>
    Public Property GerDataEliminacaoRisco() As Object
        Get
            'UPGRADE_WARNING: Couldn't resolve default property of object GerDataEliminacaoRisco. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
            GerDataEliminacaoRisco = mslrGerDataEliminacaoRisco
        End Get
        Set(ByVal Value As Object)
            'UPGRADE_WARNING: Couldn't resolve default property of object Value. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
            mslrGerDataEliminacaoRisco = Value
        End Set
    End Property

    Public Property GerProtecaoEpiEpc() As Short
        Get
            GerProtecaoEpiEpc = mslrGerProtecaoEpiEpc
        End Get
        Set(ByVal Value As Short)
            mslrGerProtecaoEpiEpc = Value
        End Set
    End Property

    Public Property GerIntensConcentracao() As String
        Get
            GerIntensConcentracao = mslrGerIntensConcentracao
        End Get
        Set(ByVal Value As String)
            mslrGerIntensConcentracao = Value
        End Set
    End Property

    Public Property GerTecnicaUtilizada() As String
        Get
            GerTecnicaUtilizada = mslrGerTecnicaUtilizada
        End Get
        Set(ByVal Value As String)
            mslrGerTecnicaUtilizada = Value
        End Set
    End Property

    Public Property GerDescricaoRisco() As String
        Get
            GerDescricaoRisco = mslrGerDescricaoRisco
        End Get
        Set(ByVal Value As String)
            mslrGerDescricaoRisco = Value
        End Set
    End Property
    Public Property GerDescricaoRisco1() As String
        Get
            GerDescricaoRisco1 = mslrGerDescricaoRisco1
        End Get
        Set(ByVal Value As String)
            mslrGerDescricaoRisco1 = Value
        End Set
    End Property
    Public Property GerDescricaoRisco2() As String
        Get
            GerDescricaoRisco2 = mslrGerDescricaoRisco2
        End Get
        Set(ByVal Value As String)
            mslrGerDescricaoRisco2 = Value
        End Set
    End Property
    Public Property GerDescricaoRisco3() As String
        Get
            GerDescricaoRisco3 = mslrGerDescricaoRisco3
        End Get
        Set(ByVal Value As String)
            mslrGerDescricaoRisco3 = Value
        End Set
    End Property
    Public Property GerDescricaoRisco4() As String
        Get
            GerDescricaoRisco4 = mslrGerDescricaoRisco4
        End Get
        Set(ByVal Value As String)
            mslrGerDescricaoRisco4 = Value
        End Set
    End Property
    Public Property GerDescricaoRisco5() As String
        Get
            GerDescricaoRisco5 = mslrGerDescricaoRisco5
        End Get
        Set(ByVal Value As String)
            mslrGerDescricaoRisco5 = Value
        End Set
    End Property
    Public Property GerCausa() As String
        Get
            GerCausa = mslrGerCausa
        End Get
        Set(ByVal Value As String)
            mslrGerCausa = Value
        End Set
    End Property
    Public Property GerCausa1() As String
        Get
            GerCausa1 = mslrGerCausa1
        End Get
        Set(ByVal Value As String)
            mslrGerCausa1 = Value
        End Set
    End Property
    Public Property GerCausa2() As String
        Get
            GerCausa2 = mslrGerCausa2
        End Get
        Set(ByVal Value As String)
            mslrGerCausa2 = Value
        End Set
    End Property
    Public Property GerCausa3() As String
        Get
            GerCausa3 = mslrGerCausa3
        End Get
        Set(ByVal Value As String)
            mslrGerCausa3 = Value
        End Set
    End Property
    Public Property GerCausa4() As String
        Get
            GerCausa4 = mslrGerCausa4
        End Get
        Set(ByVal Value As String)
            mslrGerCausa4 = Value
        End Set
    End Property
    Public Property GerCausa5() As String
        Get
            GerCausa5 = mslrGerCausa5
        End Get
        Set(ByVal Value As String)
            mslrGerCausa5 = Value
        End Set
    End Property

    Public Property GerObservacao() As String
        Get
            GerObservacao = mslrGerObservacao
        End Get
        Set(ByVal Value As String)
            mslrGerObservacao = Value
        End Set
    End Property
    Public Property GerObservacao1() As String
        Get
            GerObservacao1 = mslrGerObservacao1
        End Get
        Set(ByVal Value As String)
            mslrGerObservacao1 = Value
        End Set
    End Property
    Public Property GerObservacao2() As String
        Get
            GerObservacao2 = mslrGerObservacao2
        End Get
        Set(ByVal Value As String)
            mslrGerObservacao2 = Value
        End Set
    End Property
    Public Property GerObservacao3() As String
        Get
            GerObservacao3 = mslrGerObservacao3
        End Get
        Set(ByVal Value As String)
            mslrGerObservacao3 = Value
        End Set
    End Property
    Public Property GerObservacao4() As String
        Get
            GerObservacao4 = mslrGerObservacao4
        End Get
        Set(ByVal Value As String)
            mslrGerObservacao4 = Value
        End Set
    End Property
    Public Property GerObservacao5() As String
        Get
            GerObservacao5 = mslrGerObservacao5
        End Get
        Set(ByVal Value As String)
            mslrGerObservacao5 = Value
        End Set
    End Property
    Public Property GerEpiNaoUsado() As Short
        Get
            GerEpiNaoUsado = mslrGerEpiNaoUsado
        End Get
        Set(ByVal Value As Short)
            mslrGerEpiNaoUsado = Value
        End Set
    End Property
    Public Property Insalubridade() As Short
        Get
            Insalubridade = mslrInsalubridade
        End Get
        Set(ByVal Value As Short)
            mslrInsalubridade = Value
        End Set
    End Property
    Public Property Periculosidade() As Short
        Get
            Periculosidade = mslrPericulosidade
        End Get
        Set(ByVal Value As Short)
            mslrPericulosidade = Value
        End Set
    End Property
    Public Property AposEspecial() As Short
        Get
            AposEspecial = mslrAposEspecial
        End Get
        Set(ByVal Value As Short)
            mslrAposEspecial = Value
        End Set
    End Property

    '@ Informe ao Objeto a conexao com o Banco de Dados
    Public Property BDConexao() As ADODB.Connection
        Get
            BDConexao = mCnx
        End Get
        Set(ByVal Value As ADODB.Connection)
            'UPGRADE_WARNING: Couldn't resolve default property of object mCnx. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
            mCnx = New ADODB.Connection
            mCnx = Value
            ' Setting the connection also turns mTotalSet on, so MontaSet then lists every person
            ' for the key, sorted by name. To filter by CodPessoa, set TotalSet to False after
            ' BDConexao, not before.
            mTotalSet = True
        End Set
    End Property

    '@ Retorno da Funcao
    '@   -1 = erro ao executar a funcao ; aplicacao ver mensagem de erro
    '@    0 = execucao incompleta da funcao
    '@    1 = execucao completa da funcao
    Public ReadOnly Property Retorno() As Short
        Get
            ' The shown code sets these values: 0 = row loaded, saved or deleted; 1 = no row or
            ' end of results; 2 = error, already shown to the user.
            Retorno = mRetorno
        End Get
    End Property

    Public WriteOnly Property TotalSet() As Boolean
        Set(ByVal Value As Boolean)
            mTotalSet = Value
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

#End Region

    '@ Retorna os dados da tabela em forma de Recordset 
    Public Sub MontaSet()
        On Error GoTo MontaSet_Error
        Dim mWhere As String = ""
        Dim tmpPRG As Short
        ' A missing connection, or a database type still at -1 from New, stops MontaSet before any
        ' query with mRetorno 2.
        If mCnx Is Nothing Then
            'Tempo adicional informado pelo call prg (neste caso nao existe rotina tratadora)
            tmpPRG = CR77Lib.oErr.CR_ExibeErros(1002, "", MsgBoxStyle.Critical + MsgBoxStyle.OkOnly, "Método: MontaSet", 1)
            mRetorno = 2
            Exit Sub
        End If

        'Tipo Banco de Dados nao setado
        If mTipoBanco = -1 Then
            'Tempo adicional informado pelo call prg (neste caso nao existe rotina tratadora)
            tmpPRG = CR77Lib.oErr.CR_ExibeErros(1020, "", MsgBoxStyle.Critical + MsgBoxStyle.OkOnly, "Método: MontaSet", 1)
            mRetorno = 2
            Exit Sub
        End If

        'UPGRADE_NOTE: Object mDSet may not be destroyed until it is garbage collected. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6E35BFF6-CD74-4B09-9689-3E1A43DF8969"'
        FechaRecordset(mDSet)
        mDSet = Nothing
        ' Each MontaSet call replaces the previous result set, so a LeProximo loop running on this
        ' object cannot continue past it.
        mDSet = New ADODB.Recordset
        ' This is an inner join of four tables. A risk row comes back only if its person has a
        ' MATRICULA_EXTERNA row and its company has an EMPRESA_DESCRITOR row. SAU_CAD_RISCO must
        ' also hold the risk under that descriptor's dcrCodEmpExMed company, not under
        ' slrCodEmpresa.
        mWhere = "SELECT * FROM SAU_LOT_CARGO_RISCO_PESS, MATRICULA_EXTERNA,SAU_CAD_RISCO, EMPRESA_DESCRITOR"
        mWhere = mWhere & " WHERE "
        'Codigo da Tabela SAU_LOT_CARGO_RISCO_PESS
        mWhere = mWhere & " slrCodEmpresa =$[" & mslrCodEmpresa & "]"
        mWhere = mWhere & " AND slrNroFilial = %" & mslrNroFilial
        mWhere = mWhere & " AND slrCodLotacao =$[" & mslrCodLotacao & "]"
        mWhere = mWhere & " AND slrCodCargo =$[" & mslrCodCargo & "]"
        mWhere = mWhere & " AND dcrCodEmpresa = slrCodEmpresa"
        mWhere = mWhere & " AND srsCodEmpresa = dcrCodEmpExMed"
        mWhere = mWhere & " AND srsCodGrupoRisco = slrCodGrupoRisco"
        mWhere = mWhere & " AND srsCodRisco = slrCodRisco"
        mWhere = mWhere & " AND slrCodPessoa = mteCodPessoa"
        'UPGRADE_WARNING: Couldn't resolve default property of object mslrDataRegistro. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
        mWhere = mWhere & " AND slrDataRegistro = @" & mslrDataRegistro
        mWhere = mWhere & " AND slrCodGrupoRisco = %" & mslrCodGrupoRisco
        mWhere = mWhere & " AND slrCodRisco = %" & mslrCodRisco
        ' With mTotalSet off, the filter adds CodPessoa and returns only that person's rows. With
        ' it on, the person filter is dropped and rows come back ordered by mteNomeExtenso.
        If Not mTotalSet Then
            mWhere = mWhere & " AND slrCodPessoa = %" & mslrCodPessoa
        Else
            mWhere = mWhere & " Order By mteNomeExtenso  ASC"
        End If
        'Monta o SQL
        With CR77Lib.oSQL
            ' The text uses markers that match each field's type: $[ ] around string fields, %
            ' before numeric fields and @ before date fields. Only CR_SQLGerado is executed. A
            ' False result is reported as code 1019 with the message and the generated text.
            If .CR_Traduz(mWhere, False) = True Then
                'UPGRADE_WARNING: Couldn't resolve default property of object mCnx.Execute. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
                mDSet = mCnx.Execute(.CR_SQLGerado, , 0)
            Else
                tmpPRG = CR77Lib.oErr.CR_ExibeErros(1019, .CR_MsgErro & vbCrLf & .CR_SQLGerado, MsgBoxStyle.Critical + MsgBoxStyle.OkOnly, "Método: MontaSet", 0)
                mRetorno = 2
                Exit Sub
            End If
        End With


        ' mRetorno 1 here means no rows matched. Otherwise sMoveDados loads the first row and sets
        ' mRetorno to 0, or to 2 on a read error.
        If mDSet.EOF Then
            mRetorno = 1
        Else
            sMoveDados()
        End If
        Exit Sub
MontaSet_Error:
        'Aqui o tipo de retorno depende do tratamento que a aplicação quiser dar
        tmpPRG = CR77Lib.oErr.CR_ExibeErros(Err.Number, Err.Description, vbOKOnly + vbCritical, "Método: MontaSet", 0)
        mRetorno = 2
        Exit Sub
    End Sub

    Public ReadOnly Property DenomRisco() As String
        Get
            DenomRisco = mslrDenomRisco
        End Get
    End Property

    '@ Buscar a Chave para Atualizacoa
    Public Function BuscaChave() As Boolean
        ' Checks whether a row with all eight key columns exists and records the result for Salva.
        ' Returns True only when the row was found.
        On Error GoTo BuscaChave_Error
        Dim rDSet As ADODB.Recordset
        Dim mWhere As String = ""
        Dim tmpPRG As Short
        'UPGRADE_NOTE: Object rDSet may not be destroyed until it is garbage collected. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6E35BFF6-CD74-4B09-9689-3E1A43DF8969"'
        rDSet = Nothing
        ' Both flags are cleared first, so a lookup that fails or errors leaves Salva refusing to
        ' run with code 1024.
        mBuscaChave = False
        BuscaChave = False
        'Connexao com o Banco de Dados nao setada
        If mCnx Is Nothing Then
            'Tempo adicional informado pelo call prg (neste caso nao existe rotina tratadora)
            tmpPRG = CR77Lib.oErr.CR_ExibeErros(1002, "", MsgBoxStyle.Critical + MsgBoxStyle.OkOnly, "Método: BuscaChave", 1)
            Exit Function
        End If
        'Tipo Banco de Dados nao setado
        If mTipoBanco = -1 Then
            'Tempo adicional informado pelo call prg (neste caso nao existe rotina tratadora)
            tmpPRG = CR77Lib.oErr.CR_ExibeErros(1020, "", MsgBoxStyle.Critical + MsgBoxStyle.OkOnly, "Método: BuscaChave", 1)
            Exit Function
        End If
        mWhere = "SELECT * FROM SAU_LOT_CARGO_RISCO_PESS"
        mWhere = mWhere & " WHERE "
        'Codigo da Tabela SAU_LOT_CARGO_RISCO_PESS
        'Codigo da Empresa
        mWhere = mWhere & " slrCodEmpresa =$[" & mslrCodEmpresa & "]"
        mWhere = mWhere & " AND slrNroFilial = %" & mslrNroFilial
        mWhere = mWhere & " AND slrCodLotacao =$[" & mslrCodLotacao & "]"
        mWhere = mWhere & " AND slrCodCargo =$[" & mslrCodCargo & "]"
        mWhere = mWhere & " AND slrCodGrupoRisco = %" & mslrCodGrupoRisco
        mWhere = mWhere & " AND slrCodRisco = %" & mslrCodRisco
        'UPGRADE_WARNING: Couldn't resolve default property of object mslrDataRegistro. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
        mWhere = mWhere & " AND slrDataRegistro = @" & mslrDataRegistro
        'Codigo da Pessoa Cadastro do Controlador
        mWhere = mWhere & " AND slrCodPessoa = %" & mslrCodPessoa
        'Monta o SQL
        With CR77Lib.oSQL
            If .CR_Traduz(mWhere, False) = True Then
                'UPGRADE_WARNING: Couldn't resolve default property of object mCnx.Execute. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
                rDSet = mCnx.Execute(.CR_SQLGerado, , 0)
            Else
                tmpPRG = CR77Lib.oErr.CR_ExibeErros(1019, .CR_MsgErro & vbCrLf & .CR_SQLGerado, MsgBoxStyle.Critical + MsgBoxStyle.OkOnly, "Método: BuscaChave", 0)
                GoTo BuscaChave_CleanUp
            End If
        End With
        
            If rDSet.EOF Then
                mChaveExiste = False
                BuscaChave = False
            Else
                mChaveExiste = True
                BuscaChave = True
            End If
        ' mBuscaChave becomes True only once the query has run, whether or not a row was found;
        ' mChaveExiste records which.
        mBuscaChave = True
BuscaChave_CleanUp:
        FechaRecordset(rDSet)
        'UPGRADE_NOTE: Object rDSet may not be destroyed until it is garbage collected. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6E35BFF6-CD74-4B09-9689-3E1A43DF8969"'
        rDSet = Nothing
        Exit Function
BuscaChave_Error:
        'Aqui o tipo de retorno depende do tratamento que a aplicação quiser dar
        tmpPRG = CR77Lib.oErr.CR_ExibeErros(Err.Number, Err.Description, vbOKOnly + vbCritical, "Método: BuscaChave", 0)
        mBuscaChave = False
        BuscaChave = False
        Resume BuscaChave_CleanUp
    End Function

    '@ Salva o registro
    Public Sub Salva(ByVal pModo As Short)
        On Error GoTo Salva_Error
        Dim mSQL As String = ""
        Dim mOpc As Short
        'Verifica se tem buscachave
        If mBuscaChave = False Then
            'Tempo adicional informado pelo call prg (neste caso nao existe rotina tratadora)
            Dim tmpPRG As Short = CR77Lib.oErr.CR_ExibeErros(1024, "", MsgBoxStyle.Critical + MsgBoxStyle.OkOnly, "Método: Salva", 1)
            mRetorno = 2
            Exit Sub
        End If
        'Verifica se registro ja existe
        If mChaveExiste = False Then
            ' pModo 1 means insert and is allowed only when the key was not found. Any other value
            ' means update and is allowed only when the key was found. The two mismatches are
            ' reported as codes 45 and 15, with mRetorno 2.
            Select Case pModo
                Case 1
                    mOpc = eSQL.Insert
                Case Else
                    'Tempo adicional informado pelo call prg (neste caso nao existe rotina tratadora)
                    Dim tmpPRG As Short = CR77Lib.oErr.CR_ExibeErros(45, "", MsgBoxStyle.Critical + MsgBoxStyle.OkOnly, "Método: Salva", 0)
                    mRetorno = 2
                    Exit Sub
            End Select
        Else
            Select Case pModo
                Case 1
                    'Tempo adicional informado pelo call prg (neste caso nao existe rotina tratadora)
                    Dim tmpPRG As Short = CR77Lib.oErr.CR_ExibeErros(15, "", MsgBoxStyle.Critical + MsgBoxStyle.OkOnly, "Método: Salva", 0)
                    mRetorno = 2
                    Exit Sub
                Case Else
                    mOpc = eSQL.UpdateSimples
            End Select
        End If

' The retry path jumps back here, so the whole statement is rebuilt from the current field values
' before it runs again.
Salva_Retry:
        'Prepara o SQL
        If mOpc = eSQL.Insert Then
            mSQL = "INSERT INTO SAU_LOT_CARGO_RISCO_PESS("
            mSQL = mSQL & "slrCodEmpresa,"
            mSQL = mSQL & "slrNroFilial,"
            mSQL = mSQL & "slrCodLotacao,"
            mSQL = mSQL & "slrCodCargo,"
            mSQL = mSQL & "slrCodGrupoRisco,"
            mSQL = mSQL & "slrCodRisco,"
            mSQL = mSQL & "slrDataRegistro,"
            mSQL = mSQL & "slrCodPessoa,"
            mSQL = mSQL & "slrGerTipoExposicao,"
            mSQL = mSQL & "slrGerRiscoEliminado,"
            mSQL = mSQL & "slrGerDataEliminacaoRisco,"
            mSQL = mSQL & "slrGerProtecaoEpiEpc,"
            mSQL = mSQL & "slrGerIntensConcentracao,"
            mSQL = mSQL & "slrGerTecnicaUtilizada,"
            mSQL = mSQL & "slrGerDescricaoRisco,"
            mSQL = mSQL & "slrGerDescricaoRisco1,"
            mSQL = mSQL & "slrGerDescricaoRisco2,"
            mSQL = mSQL & "slrGerDescricaoRisco3,"
            mSQL = mSQL & "slrGerDescricaoRisco4,"
            mSQL = mSQL & "slrGerDescricaoRisco5,"
            mSQL = mSQL & "slrGerCausa,"
            mSQL = mSQL & "slrGerCausa1,"
            mSQL = mSQL & "slrGerCausa2,"
            mSQL = mSQL & "slrGerCausa3,"
            mSQL = mSQL & "slrGerCausa4,"
            mSQL = mSQL & "slrGerCausa5,"
            mSQL = mSQL & "slrGerObservacao,"
            mSQL = mSQL & "slrGerObservacao1,"
            mSQL = mSQL & "slrGerObservacao2,"
            mSQL = mSQL & "slrGerObservacao3,"
            mSQL = mSQL & "slrGerObservacao4,"
            mSQL = mSQL & "slrGerObservacao5,"
            mSQL = mSQL & "slrGerEpiNaoUsado,"
            mSQL = mSQL & "slrInsalubridade,"
            mSQL = mSQL & "slrPericulosidade,"
            mSQL = mSQL & "slrAposEspecial)"
            mSQL = mSQL & " VALUES ("
            'Codigo da Tabela SAU_LOT_CARGO_RISCO_PESS
            mSQL = mSQL & "$[" & mslrCodEmpresa & "],"
            mSQL = mSQL & "%" & mslrNroFilial & ","
            mSQL = mSQL & "$[" & mslrCodLotacao & "],"
            mSQL = mSQL & "$[" & mslrCodCargo & "],"
            mSQL = mSQL & "%" & mslrCodGrupoRisco & ","
            mSQL = mSQL & "%" & mslrCodRisco & ","
            'UPGRADE_WARNING: Couldn't resolve default property of object Trim(). Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
            If Trim(mslrDataRegistro) = "" Then
                mSQL = mSQL & "NULL,"
            Else
                'UPGRADE_WARNING: Couldn't resolve default property of object mslrDataRegistro. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
                mSQL = mSQL & "@" & mslrDataRegistro & ","
            End If
            mSQL = mSQL & "%" & mslrCodPessoa & ","
            mSQL = mSQL & "%" & mslrGerTipoExposicao & ","
            mSQL = mSQL & "%" & mslrGerRiscoEliminado & ","
            'UPGRADE_WARNING: Couldn't resolve default property of object Trim(). Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
            If Trim(mslrGerDataEliminacaoRisco) = "" Then
                mSQL = mSQL & "NULL,"
            Else
                'UPGRADE_WARNING: Couldn't resolve default property of object mslrGerDataEliminacaoRisco. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
                mSQL = mSQL & "@" & mslrGerDataEliminacaoRisco & ","
            End If
            mSQL = mSQL & "%" & mslrGerProtecaoEpiEpc & ","
            mSQL = mSQL & "$[" & mslrGerIntensConcentracao & "],"
            mSQL = mSQL & "$[" & mslrGerTecnicaUtilizada & "],"
            mSQL = mSQL & "$[" & mslrGerDescricaoRisco & "],"
            mSQL = mSQL & "$[" & mslrGerDescricaoRisco1 & "],"
            mSQL = mSQL & "$[" & mslrGerDescricaoRisco2 & "],"
            mSQL = mSQL & "$[" & mslrGerDescricaoRisco3 & "],"
            mSQL = mSQL & "$[" & mslrGerDescricaoRisco4 & "],"
            mSQL = mSQL & "$[" & mslrGerDescricaoRisco5 & "],"
            mSQL = mSQL & "$[" & mslrGerCausa & "],"
            mSQL = mSQL & "$[" & mslrGerCausa1 & "],"
            mSQL = mSQL & "$[" & mslrGerCausa2 & "],"
            mSQL = mSQL & "$[" & mslrGerCausa3 & "],"
            mSQL = mSQL & "$[" & mslrGerCausa4 & "],"
            mSQL = mSQL & "$[" & mslrGerCausa5 & "],"
            mSQL = mSQL & "$[" & mslrGerObservacao & "],"
            mSQL = mSQL & "$[" & mslrGerObservacao1 & "],"
            mSQL = mSQL & "$[" & mslrGerObservacao2 & "],"
            mSQL = mSQL & "$[" & mslrGerObservacao3 & "],"
            mSQL = mSQL & "$[" & mslrGerObservacao4 & "],"
            mSQL = mSQL & "$[" & mslrGerObservacao5 & "],"
            mSQL = mSQL & "%" & mslrGerEpiNaoUsado & ","
            mSQL = mSQL & "%" & mslrInsalubridade & ","
            mSQL = mSQL & "%" & mslrPericulosidade & ","
            mSQL = mSQL & "%" & mslrAposEspecial & ")"
        Else
            ' Only non-key columns are set. The eight key columns appear only in the WHERE clause,
            ' so Salva never changes a record's key.
            mSQL = "UPDATE SAU_LOT_CARGO_RISCO_PESS SET "
            mSQL = mSQL & "slrGerTipoExposicao = %" & mslrGerTipoExposicao & ","
            mSQL = mSQL & "slrGerRiscoEliminado = %" & mslrGerRiscoEliminado & ","
            'UPGRADE_WARNING: Couldn't resolve default property of object IsDate6(mslrGerDataEliminacaoRisco). Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
            If Not IsDate6(mslrGerDataEliminacaoRisco) Then
                mSQL = mSQL & "slrGerDataEliminacaoRisco = NULL,"
            Else
                'UPGRADE_WARNING: Couldn't resolve default property of object mslrGerDataEliminacaoRisco. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
                mSQL = mSQL & "slrGerDataEliminacaoRisco = @" & mslrGerDataEliminacaoRisco & ","
            End If
            mSQL = mSQL & "slrGerProtecaoEpiEpc = %" & mslrGerProtecaoEpiEpc & ","
            mSQL = mSQL & "slrGerIntensConcentracao =$[" & mslrGerIntensConcentracao & "],"
            mSQL = mSQL & "slrGerTecnicaUtilizada =$[" & mslrGerTecnicaUtilizada & "],"
            mSQL = mSQL & "slrGerDescricaoRisco =$[" & mslrGerDescricaoRisco & "],"
            mSQL = mSQL & "slrGerDescricaoRisco1 =$[" & mslrGerDescricaoRisco1 & "],"
            mSQL = mSQL & "slrGerDescricaoRisco2 =$[" & mslrGerDescricaoRisco2 & "],"
            mSQL = mSQL & "slrGerDescricaoRisco3 =$[" & mslrGerDescricaoRisco3 & "],"
            mSQL = mSQL & "slrGerDescricaoRisco4 =$[" & mslrGerDescricaoRisco4 & "],"
            mSQL = mSQL & "slrGerDescricaoRisco5 =$[" & mslrGerDescricaoRisco5 & "],"
            mSQL = mSQL & "slrGerCausa =$[" & mslrGerCausa & "],"
            mSQL = mSQL & "slrGerCausa1 =$[" & mslrGerCausa1 & "],"
            mSQL = mSQL & "slrGerCausa2 =$[" & mslrGerCausa2 & "],"
            mSQL = mSQL & "slrGerCausa3 =$[" & mslrGerCausa3 & "],"
            mSQL = mSQL & "slrGerCausa4 =$[" & mslrGerCausa4 & "],"
            mSQL = mSQL & "slrGerCausa5 =$[" & mslrGerCausa5 & "],"
            mSQL = mSQL & "slrGerObservacao =$[" & mslrGerObservacao & "],"
            mSQL = mSQL & "slrGerObservacao1 =$[" & mslrGerObservacao1 & "],"
            mSQL = mSQL & "slrGerObservacao2 =$[" & mslrGerObservacao2 & "],"
            mSQL = mSQL & "slrGerObservacao3 =$[" & mslrGerObservacao3 & "],"
            mSQL = mSQL & "slrGerObservacao4 =$[" & mslrGerObservacao4 & "],"
            mSQL = mSQL & "slrGerObservacao5 =$[" & mslrGerObservacao5 & "],"
            mSQL = mSQL & "slrGerEpiNaoUsado = %" & mslrGerEpiNaoUsado & ","
            mSQL = mSQL & "slrInsalubridade = %" & mslrInsalubridade & ","
            mSQL = mSQL & "slrPericulosidade = %" & mslrPericulosidade & ","
            mSQL = mSQL & "slrAposEspecial = %" & mslrAposEspecial
            mSQL = mSQL & " WHERE "
            'Codigo da Empresa
            mSQL = mSQL & " slrCodEmpresa =$[" & mslrCodEmpresa & "]"
            mSQL = mSQL & " AND slrNroFilial = %" & mslrNroFilial
            mSQL = mSQL & " AND slrCodLotacao =$[" & mslrCodLotacao & "]"
            mSQL = mSQL & " AND slrCodCargo =$[" & mslrCodCargo & "]"
            mSQL = mSQL & " AND slrCodGrupoRisco = %" & mslrCodGrupoRisco
            mSQL = mSQL & " AND slrCodRisco = %" & mslrCodRisco
            'UPGRADE_WARNING: Couldn't resolve default property of object mslrDataRegistro. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
            mSQL = mSQL & " AND slrDataRegistro = @" & mslrDataRegistro
            'Codigo da Pessoa Cadastro do Controlador
            mSQL = mSQL & " AND slrCodPessoa = %" & mslrCodPessoa
        End If
        'Monta o SQL
        With CR77Lib.oSQL
            If .CR_Traduz(mSQL, False) = True Then
                'UPGRADE_WARNING: Couldn't resolve default property of object mCnx.Execute. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
                mCnx.Execute(.CR_SQLGerado, , -1)
            Else
                Dim tmpPRG As Short = CR77Lib.oErr.CR_ExibeErros(1019, .CR_MsgErro & vbCrLf & .CR_SQLGerado, MsgBoxStyle.Critical + MsgBoxStyle.OkOnly, "Método: Salva", 0)
                mRetorno = 2
                Exit Sub
            End If
        End With
        ' Reached only after the insert or update ran without error.
        mRetorno = 0
Salva_CleanUp:
        Exit Sub
Salva_Error:
        'Aqui o tipo de retorno depende do tratamento que a aplicação quiser dar
        If CR77Lib.oErr.CR_ExibeErros(Err.Number, Err.Description, vbOKOnly + vbCritical, "Método: Salva", 0) = vbRetry Then Resume Salva_Retry
        mRetorno = 2
        Resume Salva_CleanUp
    End Sub

    ''' <summary>
    ''' Copies the current row of mDSet into the fields. Null columns become "" for text and dates
    ''' and 0 for numbers. A null date therefore comes back as an empty string, which Salva's insert
    ''' turns back into NULL.
    ''' </summary>
    Private Sub sMoveDados()
        On Error GoTo sMoveDados_Error
        ' Called only from MontaSet and LeProximo. A missing or exhausted recordset gives mRetorno
        ' 1 and leaves the fields as they were.
        If mDSet Is Nothing Then
            mRetorno = 1
            Exit Sub
        End If
        If mDSet.EOF Then
            mRetorno = 1
            Exit Sub
        End If
        'UPGRADE_WARNING: Couldn't resolve default property of object IsNull6(). Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
        If IsNull6(mDSet.Fields("slrCodEmpresa").Value) Then
            mslrCodEmpresa = ""
        Else
            'UPGRADE_WARNING: Couldn't resolve default property of object mDSet().Value. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
            mslrCodEmpresa = mDSet.Fields("slrCodEmpresa").Value
        End If
        'UPGRADE_WARNING: Couldn't resolve default property of object IsNull6(). Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
        If IsNull6(mDSet.Fields("slrNroFilial").Value) Then
            mslrNroFilial = 0
        Else
            'UPGRADE_WARNING: Couldn't resolve default property of object mDSet().Value. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
            mslrNroFilial = mDSet.Fields("slrNroFilial").Value
        End If
        'UPGRADE_WARNING: Couldn't resolve default property of object IsNull6(). Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
        If IsNull6(mDSet.Fields("slrCodLotacao").Value) Then
            mslrCodLotacao = ""
        Else
            'UPGRADE_WARNING: Couldn't resolve default property of object mDSet().Value. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
            mslrCodLotacao = mDSet.Fields("slrCodLotacao").Value
        End If
        'UPGRADE_WARNING: Couldn't resolve default property of object IsNull6(). Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
        If IsNull6(mDSet.Fields("slrCodCargo").Value) Then
            mslrCodCargo = ""
        Else
            'UPGRADE_WARNING: Couldn't resolve default property of object mDSet().Value. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
            mslrCodCargo = mDSet.Fields("slrCodCargo").Value
        End If
        'UPGRADE_WARNING: Couldn't resolve default property of object IsNull6(). Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
        If IsNull6(mDSet.Fields("slrCodGrupoRisco").Value) Then
            mslrCodGrupoRisco = 0
        Else
            'UPGRADE_WARNING: Couldn't resolve default property of object mDSet().Value. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
            mslrCodGrupoRisco = mDSet.Fields("slrCodGrupoRisco").Value
        End If
        'UPGRADE_WARNING: Couldn't resolve default property of object IsNull6(). Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
        If IsNull6(mDSet.Fields("slrCodRisco").Value) Then
            mslrCodRisco = 0
        Else
            'UPGRADE_WARNING: Couldn't resolve default property of object mDSet().Value. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
            mslrCodRisco = mDSet.Fields("slrCodRisco").Value
        End If
        'UPGRADE_WARNING: Couldn't resolve default property of object IsNull6(). Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
        If IsNull6(mDSet.Fields("slrDataRegistro").Value) Then
            'UPGRADE_WARNING: Couldn't resolve default property of object mslrDataRegistro. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
            mslrDataRegistro = ""
        Else
            'UPGRADE_WARNING: Couldn't resolve default property of object mDSet().Value. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
            'UPGRADE_WARNING: Couldn't resolve default property of object mslrDataRegistro. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
            mslrDataRegistro = mDSet.Fields("slrDataRegistro").Value
        End If
        'UPGRADE_WARNING: Couldn't resolve default property of object IsNull6(). Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
        If IsNull6(mDSet.Fields("slrCodPessoa").Value) Then
            mslrCodPessoa = 0
        Else
            'UPGRADE_WARNING: Couldn't resolve default property of object mDSet().Value. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
            mslrCodPessoa = mDSet.Fields("slrCodPessoa").Value
        End If
        'UPGRADE_WARNING: Couldn't resolve default property of object IsNull6(). Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
        If IsNull6(mDSet.Fields("slrGerTipoExposicao").Value) Then
            mslrGerTipoExposicao = 0
        Else
            'UPGRADE_WARNING: Couldn't resolve default property of object mDSet().Value. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
            mslrGerTipoExposicao = mDSet.Fields("slrGerTipoExposicao").Value
        End If
        'UPGRADE_WARNING: Couldn't resolve default property of object IsNull6(). Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
        If IsNull6(mDSet.Fields("slrGerRiscoEliminado").Value) Then
            mslrGerRiscoEliminado = 0
        Else
            'UPGRADE_WARNING: Couldn't resolve default property of object mDSet().Value. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
            mslrGerRiscoEliminado = mDSet.Fields("slrGerRiscoEliminado").Value
        End If
        'UPGRADE_WARNING: Couldn't resolve default property of object IsNull6(). Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
        If IsNull6(mDSet.Fields("slrGerDataEliminacaoRisco").Value) Then
            'UPGRADE_WARNING: Couldn't resolve default property of object mslrGerDataEliminacaoRisco. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
            mslrGerDataEliminacaoRisco = ""
        Else
            'UPGRADE_WARNING: Couldn't resolve default property of object mDSet().Value. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
            'UPGRADE_WARNING: Couldn't resolve default property of object mslrGerDataEliminacaoRisco. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
            mslrGerDataEliminacaoRisco = mDSet.Fields("slrGerDataEliminacaoRisco").Value
        End If
        'UPGRADE_WARNING: Couldn't resolve default property of object IsNull6(). Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
        If IsNull6(mDSet.Fields("slrGerProtecaoEpiEpc").Value) Then
            mslrGerProtecaoEpiEpc = 0
        Else
            'UPGRADE_WARNING: Couldn't resolve default property of object mDSet().Value. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
            mslrGerProtecaoEpiEpc = mDSet.Fields("slrGerProtecaoEpiEpc").Value
        End If
        'UPGRADE_WARNING: Couldn't resolve default property of object IsNull6(). Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
        If IsNull6(mDSet.Fields("slrGerIntensConcentracao").Value) Then
            mslrGerIntensConcentracao = ""
        Else
            'UPGRADE_WARNING: Couldn't resolve default property of object mDSet().Value. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
            mslrGerIntensConcentracao = mDSet.Fields("slrGerIntensConcentracao").Value
        End If
        'UPGRADE_WARNING: Couldn't resolve default property of object IsNull6(). Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
        If IsNull6(mDSet.Fields("slrGerTecnicaUtilizada").Value) Then
            mslrGerTecnicaUtilizada = ""
        Else
            'UPGRADE_WARNING: Couldn't resolve default property of object mDSet().Value. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
            mslrGerTecnicaUtilizada = mDSet.Fields("slrGerTecnicaUtilizada").Value
        End If
        'UPGRADE_WARNING: Couldn't resolve default property of object IsNull6(). Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
        If IsNull6(mDSet.Fields("slrGerDescricaoRisco").Value) Then
            mslrGerDescricaoRisco = ""
        Else
            'UPGRADE_WARNING: Couldn't resolve default property of object mDSet().Value. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
            mslrGerDescricaoRisco = mDSet.Fields("slrGerDescricaoRisco").Value
        End If
        'UPGRADE_WARNING: Couldn't resolve default property of object IsNull6(). Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
        If IsNull6(mDSet.Fields("slrGerDescricaoRisco1").Value) Then
            mslrGerDescricaoRisco1 = ""
        Else
            'UPGRADE_WARNING: Couldn't resolve default property of object mDSet().Value. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
            mslrGerDescricaoRisco1 = mDSet.Fields("slrGerDescricaoRisco1").Value
        End If
        'UPGRADE_WARNING: Couldn't resolve default property of object IsNull6(). Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
        If IsNull6(mDSet.Fields("slrGerDescricaoRisco2").Value) Then
            mslrGerDescricaoRisco2 = ""
        Else
            'UPGRADE_WARNING: Couldn't resolve default property of object mDSet().Value. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
            mslrGerDescricaoRisco2 = mDSet.Fields("slrGerDescricaoRisco2").Value
        End If
        'UPGRADE_WARNING: Couldn't resolve default property of object IsNull6(). Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
        If IsNull6(mDSet.Fields("slrGerDescricaoRisco3").Value) Then
            mslrGerDescricaoRisco3 = ""
        Else
            'UPGRADE_WARNING: Couldn't resolve default property of object mDSet().Value. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
            mslrGerDescricaoRisco3 = mDSet.Fields("slrGerDescricaoRisco3").Value
        End If
        'UPGRADE_WARNING: Couldn't resolve default property of object IsNull6(). Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
        If IsNull6(mDSet.Fields("slrGerDescricaoRisco4").Value) Then
            mslrGerDescricaoRisco4 = ""
        Else
            'UPGRADE_WARNING: Couldn't resolve default property of object mDSet().Value. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
            mslrGerDescricaoRisco4 = mDSet.Fields("slrGerDescricaoRisco4").Value
        End If
        'UPGRADE_WARNING: Couldn't resolve default property of object IsNull6(). Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
        If IsNull6(mDSet.Fields("slrGerDescricaoRisco5").Value) Then
            mslrGerDescricaoRisco5 = ""
        Else
            'UPGRADE_WARNING: Couldn't resolve default property of object mDSet().Value. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
            mslrGerDescricaoRisco5 = mDSet.Fields("slrGerDescricaoRisco5").Value
        End If
        'UPGRADE_WARNING: Couldn't resolve default property of object IsNull6(). Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
        If IsNull6(mDSet.Fields("slrGerCausa").Value) Then
            mslrGerCausa = ""
        Else
            'UPGRADE_WARNING: Couldn't resolve default property of object mDSet().Value. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
            mslrGerCausa = mDSet.Fields("slrGerCausa").Value
        End If
        'UPGRADE_WARNING: Couldn't resolve default property of object IsNull6(). Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
        If IsNull6(mDSet.Fields("slrGerCausa1").Value) Then
            mslrGerCausa1 = ""
        Else
            'UPGRADE_WARNING: Couldn't resolve default property of object mDSet().Value. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
            mslrGerCausa1 = mDSet.Fields("slrGerCausa1").Value
        End If
        'UPGRADE_WARNING: Couldn't resolve default property of object IsNull6(). Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
        If IsNull6(mDSet.Fields("slrGerCausa2").Value) Then
            mslrGerCausa2 = ""
        Else
            'UPGRADE_WARNING: Couldn't resolve default property of object mDSet().Value. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
            mslrGerCausa2 = mDSet.Fields("slrGerCausa2").Value
        End If
        'UPGRADE_WARNING: Couldn't resolve default property of object IsNull6(). Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
        If IsNull6(mDSet.Fields("slrGerCausa3").Value) Then
            mslrGerCausa3 = ""
        Else
            'UPGRADE_WARNING: Couldn't resolve default property of object mDSet().Value. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
            mslrGerCausa3 = mDSet.Fields("slrGerCausa3").Value
        End If
        'UPGRADE_WARNING: Couldn't resolve default property of object IsNull6(). Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
        If IsNull6(mDSet.Fields("slrGerCausa4").Value) Then
            mslrGerCausa4 = ""
        Else
            'UPGRADE_WARNING: Couldn't resolve default property of object mDSet().Value. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
            mslrGerCausa4 = mDSet.Fields("slrGerCausa4").Value
        End If
        'UPGRADE_WARNING: Couldn't resolve default property of object IsNull6(). Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
        If IsNull6(mDSet.Fields("slrGerCausa5").Value) Then
            mslrGerCausa5 = ""
        Else
            'UPGRADE_WARNING: Couldn't resolve default property of object mDSet().Value. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
            mslrGerCausa5 = mDSet.Fields("slrGerCausa5").Value
        End If
        'UPGRADE_WARNING: Couldn't resolve default property of object IsNull6(). Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
        If IsNull6(mDSet.Fields("slrGerObservacao").Value) Then
            mslrGerObservacao = ""
        Else
            'UPGRADE_WARNING: Couldn't resolve default property of object mDSet().Value. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
            mslrGerObservacao = mDSet.Fields("slrGerObservacao").Value
        End If
        'UPGRADE_WARNING: Couldn't resolve default property of object IsNull6(). Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
        If IsNull6(mDSet.Fields("slrGerObservacao1").Value) Then
            mslrGerObservacao1 = ""
        Else
            'UPGRADE_WARNING: Couldn't resolve default property of object mDSet().Value. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
            mslrGerObservacao1 = mDSet.Fields("slrGerObservacao1").Value
        End If
        'UPGRADE_WARNING: Couldn't resolve default property of object IsNull6(). Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
        If IsNull6(mDSet.Fields("slrGerObservacao2").Value) Then
            mslrGerObservacao2 = ""
        Else
            'UPGRADE_WARNING: Couldn't resolve default property of object mDSet().Value. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
            mslrGerObservacao2 = mDSet.Fields("slrGerObservacao2").Value
        End If
        'UPGRADE_WARNING: Couldn't resolve default property of object IsNull6(). Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
        If IsNull6(mDSet.Fields("slrGerObservacao3").Value) Then
            mslrGerObservacao3 = ""
        Else
            'UPGRADE_WARNING: Couldn't resolve default property of object mDSet().Value. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
            mslrGerObservacao3 = mDSet.Fields("slrGerObservacao3").Value
        End If
        'UPGRADE_WARNING: Couldn't resolve default property of object IsNull6(). Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
        If IsNull6(mDSet.Fields("slrGerObservacao4").Value) Then
            mslrGerObservacao4 = ""
        Else
            'UPGRADE_WARNING: Couldn't resolve default property of object mDSet().Value. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
            mslrGerObservacao4 = mDSet.Fields("slrGerObservacao4").Value
        End If
        'UPGRADE_WARNING: Couldn't resolve default property of object IsNull6(). Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
        If IsNull6(mDSet.Fields("slrGerObservacao5").Value) Then
            mslrGerObservacao5 = ""
        Else
            'UPGRADE_WARNING: Couldn't resolve default property of object mDSet().Value. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
            mslrGerObservacao5 = mDSet.Fields("slrGerObservacao5").Value
        End If
        'UPGRADE_WARNING: Couldn't resolve default property of object IsNull6(). Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
        If IsNull6(mDSet.Fields("slrGerEpiNaoUsado").Value) Then
            mslrGerEpiNaoUsado = 0
        Else
            'UPGRADE_WARNING: Couldn't resolve default property of object mDSet().Value. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
            mslrGerEpiNaoUsado = mDSet.Fields("slrGerEpiNaoUsado").Value
        End If
        'UPGRADE_WARNING: Couldn't resolve default property of object IsNull6(). Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
        If IsNull6(mDSet.Fields("slrInsalubridade").Value) Then
            mslrInsalubridade = 0
        Else
            'UPGRADE_WARNING: Couldn't resolve default property of object mDSet().Value. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
            mslrInsalubridade = mDSet.Fields("slrInsalubridade").Value
        End If
        'UPGRADE_WARNING: Couldn't resolve default property of object IsNull6(). Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
        If IsNull6(mDSet.Fields("slrPericulosidade").Value) Then
            mslrPericulosidade = 0
        Else
            'UPGRADE_WARNING: Couldn't resolve default property of object mDSet().Value. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
            mslrPericulosidade = mDSet.Fields("slrPericulosidade").Value
        End If
        'UPGRADE_WARNING: Couldn't resolve default property of object IsNull6(). Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
        If IsNull6(mDSet.Fields("slrAposEspecial").Value) Then
            mslrAposEspecial = 0
        Else
            'UPGRADE_WARNING: Couldn't resolve default property of object mDSet().Value. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
            mslrAposEspecial = mDSet.Fields("slrAposEspecial").Value
        End If
        'UPGRADE_WARNING: Couldn't resolve default property of object IsNull6(). Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
        If IsNull6(mDSet.Fields("srsDenominacao").Value) Then
            mslrDenomRisco = ""
        Else
            mslrDenomRisco = mDSet.Fields("srsDenominacao").Value
        End If

        mRetorno = 0

sMoveDados_CleanUp:
        Exit Sub
' Any failed read or conversion, such as a value too large for a Short field, stops the copy.
' Fields after that column keep their old values and mRetorno is 2.
sMoveDados_Error:
        'Aqui o tipo de retorno depende do tratamento que a aplicação quiser dar
        Dim tmpPRG As Short = CR77Lib.oErr.CR_ExibeErros(Err.Number, Err.Description, vbOKOnly + vbCritical, "Método: MoveDados", 0)
        mRetorno = 2
        Resume sMoveDados_CleanUp
    End Sub

    '@ Exclui o registro
    Public Sub Exclui()
        ' Exclui checks neither the connection nor the database type. With no connection, Execute
        ' fails and the handler sets mRetorno to 2.
        On Error GoTo Exclui_Error
        Dim mSQL As String
        Dim tmpPRG As Short
        'Prepara o SQL
        mSQL = "DELETE FROM SAU_LOT_CARGO_RISCO_PESS"
        mSQL = mSQL & " WHERE "
        'Codigo da Tabela SAU_LOT_CARGO_RISCO_PESS
        mSQL = mSQL & " slrCodEmpresa =$[" & mslrCodEmpresa & "]"
        mSQL = mSQL & " AND slrNroFilial = %" & mslrNroFilial
        mSQL = mSQL & " AND slrCodLotacao =$[" & mslrCodLotacao & "]"
        mSQL = mSQL & " AND slrCodCargo =$[" & mslrCodCargo & "]"
        mSQL = mSQL & " AND slrCodGrupoRisco = %" & mslrCodGrupoRisco
        mSQL = mSQL & " AND slrCodRisco = %" & mslrCodRisco
        'UPGRADE_WARNING: Couldn't resolve default property of object mslrDataRegistro. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
        mSQL = mSQL & " AND slrDataRegistro = @" & mslrDataRegistro
        'Codigo da Pessoa Cadastro do Controlador
        mSQL = mSQL & " AND slrCodPessoa = %" & mslrCodPessoa
        'Monta o SQL
        With CR77Lib.oSQL
            If .CR_Traduz(mSQL, False) = True Then
                'UPGRADE_WARNING: Couldn't resolve default property of object mCnx.Execute. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
                mCnx.Execute(.CR_SQLGerado, , -1)
            Else
                tmpPRG = CR77Lib.oErr.CR_ExibeErros(1019, .CR_MsgErro & vbCrLf & .CR_SQLGerado, MsgBoxStyle.Critical + MsgBoxStyle.OkOnly, "Método: Exclui", 0)
                mRetorno = 2
                Exit Sub
            End If
        End With
        mRetorno = 0
        Exit Sub
Exclui_Error:
        'Aqui o tipo de retorno depende do tratamento que a aplicação quiser dar
        tmpPRG = CR77Lib.oErr.CR_ExibeErros(Err.Number, Err.Description, vbOKOnly + vbCritical, "Método: Exclui", 0)
        mRetorno = 2
    End Sub

    Public Sub LeProximo()
        ' Errors are ignored here, so LeProximo never shows a dialog. mRetorno stays 1 after the
        ' last row, which is the stop condition for a MontaSet and LeProximo loop.
        On Error Resume Next
        If mDSet Is Nothing Then
            mRetorno = 1
            Exit Sub
        End If
        ' MontaSet has already loaded the first row, so each call advances before reading.
        mDSet.MoveNext()
        If mDSet.EOF Then
            mRetorno = 1
        Else
            sMoveDados()
        End If
    End Sub
    ''' <summary>
    ''' Returns one physical-risk identifier from SAU_CAD_RISCO: pTpRisco 1 = srsIdRuido, 2 =
    ''' srsIdCalor, 3 = srsIdRadiacao, 4 = srsIdUmidade, 5 = srsIdVibracao, 6 = srsIdPressao. Any
    ''' other type, a missing row, a null column or an error returns 0.
    ''' </summary>
    Public Function fBuscaRscFisico(ByVal pEmpExMed As String, ByVal pGrupoRisco As Object, ByVal pCodRisco As Object, ByVal pTpRisco As Short, Optional ByRef pIdCalorFrio As Short = 0) As Short
        Dim rDSet As ADODB.Recordset
        Dim mWhere As String = ""
        ' This check runs before the error handler is set and only shows a message box; the
        ' function then returns 0.
        If mTipoBanco = -1 Then
            MsgBox6("oClasse:Tipo do Banco de Dados não informado!", MsgBoxStyle.Critical, "Método: BuscaRscFisico")
            Exit Function
        End If
        On Error GoTo fBuscaRscFisico_Error
        ' pIdCalorFrio is reset on every call and filled only for type 2 when srsIdCalor is not
        ' null.
        pIdCalorFrio = 0
        ' This text goes straight to mCnx.Execute without CR_Traduz, unlike the other queries, so
        ' it must already suit the connected database. Quotes in pEmpExMed are doubled and both
        ' risk codes are forced to Long.
        mWhere = "SELECT * FROM SAU_CAD_RISCO"
        mWhere = mWhere & " WHERE "
        mWhere = mWhere & " srsCodEmpresa ='" & Replace(pEmpExMed, "'", "''") & "'"
        ' CLng raises an error for a value that is not numeric, and the handler then returns 0.
        ' Example: pGrupoRisco "7" gives srsCodGrupoRisco = 7.
        mWhere = mWhere & " AND srsCodGrupoRisco = " & CLng(pGrupoRisco)
        mWhere = mWhere & " AND srsCodRisco = " & CLng(pCodRisco)
        rDSet = mCnx.Execute(mWhere, , 0)
        If rDSet.EOF Then
            fBuscaRscFisico = 0
        Else
            If pTpRisco = 1 Then
                If Not IsNull6(rDSet.Fields("srsIdRuido").Value) Then
                    fBuscaRscFisico = CShort(rDSet.Fields("srsIdRuido").Value)
                Else
                    fBuscaRscFisico = 0
                End If
            ElseIf pTpRisco = 2 Then
                If Not IsNull6(rDSet.Fields("srsIdCalor").Value) Then
                    fBuscaRscFisico = CShort(rDSet.Fields("srsIdCalor").Value)
                    If Not IsNull6(rDSet.Fields("srsIdCalorFrio").Value) Then pIdCalorFrio = CShort(rDSet.Fields("srsIdCalorFrio").Value)
                Else
                    fBuscaRscFisico = 0
                End If
            ElseIf pTpRisco = 3 Then
                If Not IsNull6(rDSet.Fields("srsIdRadiacao").Value) Then
                    fBuscaRscFisico = CShort(rDSet.Fields("srsIdRadiacao").Value)
                Else
                    fBuscaRscFisico = 0
                End If
            ElseIf pTpRisco = 4 Then
                If Not IsNull6(rDSet.Fields("srsIdUmidade").Value) Then
                    fBuscaRscFisico = CShort(rDSet.Fields("srsIdUmidade").Value)
                Else
                    fBuscaRscFisico = 0
                End If
            ElseIf pTpRisco = 5 Then
                If Not IsNull6(rDSet.Fields("srsIdVibracao").Value) Then
                    fBuscaRscFisico = CShort(rDSet.Fields("srsIdVibracao").Value)
                Else
                    fBuscaRscFisico = 0
                End If
            ElseIf pTpRisco = 6 Then
                If Not IsNull6(rDSet.Fields("srsIdPressao").Value) Then
                    fBuscaRscFisico = CShort(rDSet.Fields("srsIdPressao").Value)
                Else
                    fBuscaRscFisico = 0
                End If
            End If
        End If

fBuscaRscFisico_CleanUp:
        ' rDSet is still Nothing if Execute failed, hence the check before Close.
        If Not rDSet Is Nothing Then rDSet.Close()
        'UPGRADE_NOTE: Object rDSet may not be destroyed until it is garbage collected. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6E35BFF6-CD74-4B09-9689-3E1A43DF8969"'
        rDSet = Nothing
        Exit Function

fBuscaRscFisico_Error:
        ' This handler uses CR_TrataErros and offers no retry, unlike the other methods, which use
        ' CR_ExibeErros.
        CR77Lib.oErr.CR_TrataErros(Err.Number, Err.Description, 0, "Método: BuscaTipoRiscoFísico")
        fBuscaRscFisico = 0
        Resume fBuscaRscFisico_CleanUp
    End Function
#Region "IDisposable"
    ''' <summary>
    ''' Dispose only drops the references to the recordset and the connection and never closes
    ''' either. The connection passed through BDConexao stays open and remains the caller's to
    ''' close.
    ''' </summary>
    Public Overloads Sub Dispose() Implements IDisposable.Dispose
        Dispose(True)
        GC.SuppressFinalize(Me)
    End Sub
    Protected Overridable Overloads Sub Dispose(ByVal disposing As Boolean)
        Class_Terminate_VB6()
    End Sub
#End Region
End Class
