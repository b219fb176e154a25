Option Strict Off
Option Explicit On

Friend Class o77EsoS1202RemRecItPAnt
    Implements IDisposable

    '-->> DECLARACOES <<-----------------------------------------------------------------------

    Private Const ctObj As String = "o77EsoS1202RemRecItPAnt" 'Nome da Classe (para tratamento de erros)

    '##AAB_FIM_DECLARACOES

    '-->> PROPRIEDADES - ATRIBUTOS <<----------------------------------------------------------

    Private mChaveExiste As Boolean     'Se VERDADEIRO, a ultima chave buscada existe. Se FALSO, NAO existe.
    Private mBuscaChave As Boolean      'Se VERDADEIRO, BuscaChave foi executado.
    Private mCnx As ADODB.Connection    'Conexao usada pelo objeto
    Private mDset As ADODB.Recordset    'Recordset usado pelo objeto
    Private mRetorno As Short
    Private mTotalSet As Boolean
    Private mOrdemSet As Short
    Private mTipoBanco As Short
    Private mDataGeracao As Object
    Private mHoraGeracao As String
    Private mCodEmpresa As String
    Private mCompetencia As Integer
    Private mcpfTrab As String
    Private mideChavePeriodo As String
    Private mperRef As String
    Private mideEstabLotTpInsc As Short
    Private mideEstabLotNrInsc As String
    Private mideChaveLocal As String
    Private mCodPessoa As Integer
    Private mmatricula As String
    Private mcodRubr As String
    Private mideTabRubr As String
    Private mqtdRubr As Double
    Private mfatorRubr As Double
    Private mvrUnit As Double
    Private mvrRubr As Double
    Private SqlDr As String

    '-->> PROPRIEDADES  EXPOSTAS <<------------------------------------------------------------

    Public Property DataGeracao() As Object 'Data de geracao do documento
        Get
            Return mDataGeracao
        End Get
        Set(ByVal Value As Object)
            mDataGeracao = Value
        End Set
    End Property

    Public Property HoraGeracao() As String 'Hora de geracao do documento (hhNNssc: hh=Hora
        ' entre 00 e 12, NN=Minuto entre 00 e 59, ss=Segundo entre 00 e 59, c=AM/PM.
        Get
            Return mHoraGeracao
        End Get
        Set(ByVal Value As String)
            mHoraGeracao = Value
        End Set
    End Property

    Public Property CodEmpresa() As String 'Codigo da Empresa em uso
        Get
            Return mCodEmpresa
        End Get
        Set(ByVal Value As String)
            mCodEmpresa = Value
        End Set
    End Property

    Public Property Competencia() As Integer 'Competencia do Lote (AAAAMMDD: AAAA=Ano entre
        ' 1900 e 2099, MM=Mes entre 01 e 12, DD=Dia entre 01 e 31)
        Get
            Return mCompetencia
        End Get
        Set(ByVal Value As Integer)
            mCompetencia = Value
        End Set
    End Property

    Public Property cpfTrab() As String 'numero de inscricao do trabalhador
        Get
            Return mcpfTrab
        End Get
        Set(ByVal Value As String)
            mcpfTrab = Value
        End Set
    End Property

    Public Property ideChavePeriodo() As String 'Chave informada pelo sistema de pagamento
        ' com o período do cálculo
        Get
            Return mideChavePeriodo
        End Get
        Set(ByVal Value As String)
            mideChavePeriodo = Value
        End Set
    End Property

    Public Property perRef() As String 'Preenchimento para os eventos relativos ao período
        ' de apuração (mensal ou anual) (AAAA-MM - ano e mês), para indicar o período  de
        ' apuração/ajuste. Ou para configurar a referência de um evento de pagamento ...
        Get
            Return mperRef
        End Get
        Set(ByVal Value As String)
            mperRef = Value
        End Set
    End Property

    Public Property ideEstabLotTpInsc() As Short 'Código, na Tabela 05, do tipo de inscrição
        ' do estabelecimento, órgão público ou  entidade sem existência  jurídica ao qual  o
        ' evento está vinculado.
        Get
            Return mideEstabLotTpInsc
        End Get
        Set(ByVal Value As Short)
            mideEstabLotTpInsc = Value
        End Set
    End Property

    Public Property ideEstabLotNrInsc() As String 'Nº de inscrição do estabelecimento, órgão
        ' público ou entidade ao qual o evento está vinculado...
        Get
            Return mideEstabLotNrInsc
        End Get
        Set(ByVal Value As String)
            mideEstabLotNrInsc = Value
        End Set
    End Property

    Public Property ideChaveLocal() As String 'Chave para identificação do local de trabalho
        ' do trabalhador "fisica" em grupo de trabalhador...
        Get
            Return mideChaveLocal
        End Get
        Set(ByVal Value As String)
            mideChaveLocal = Value
        End Set
    End Property

    Public Property CodPessoa() As Integer 'Código da pessoa física a que se refere o resultado
        Get
            Return mCodPessoa
        End Get
        Set(ByVal Value As Integer)
            mCodPessoa = Value
        End Set
    End Property

    Public Property matricula() As String 'Matrícula atribuída ao trabalhador pela empresa,
        ' de uso interno da organização*, ou Número de benefício, utilizado em caso de prestação
        ' de informações relativas a trabalhador não vinculado ao contrato de trabalho
        Get
            Return mmatricula
        End Get
        Set(ByVal Value As String)
            mmatricula = Value
        End Set
    End Property

    Public Property codRubr() As String 'Código do evento de pagamento...
        Get
            Return mcodRubr
        End Get
        Set(ByVal Value As String)
            mcodRubr = Value
        End Set
    End Property

    Public Property ideTabRubr() As String 'Identificador da tabela de rubricas...
        Get
            Return mideTabRubr
        End Get
        Set(ByVal Value As String)
            mideTabRubr = Value
        End Set
    End Property

    Public Property qtdRubr() As Double 'Quantidade de rubrica
        Get
            Return mqtdRubr
        End Get
        Set(ByVal Value As Double)
            mqtdRubr = Value
        End Set
    End Property

    Public Property fatorRubr() As Double 'Fator (percentual ou numérico) com que o evento
        ' incide no pagamento
        Get
            Return mfatorRubr
        End Get
        Set(ByVal Value As Double)
            mfatorRubr = Value
        End Set
    End Property

    Public Property vrUnit() As Double 'Valor unitário da rubrica
        Get
            Return mvrUnit
        End Get
        Set(ByVal Value As Double)
            mvrUnit = Value
        End Set
    End Property

    Public Property vrRubr() As Double 'Valor da rubrica
        Get
            Return mvrRubr
        End Get
        Set(ByVal Value As Double)
            mvrRubr = Value
        End Set
    End Property

    '##AAB_FIM_PRIVADAS

    '-->> PROPRIEDADES INTERNAS <<-------------------------------------------------------------

    Public Property BDConexao As ADODB.Connection
        Get
            Return mCnx
        End Get
        Set(ByVal pVal As ADODB.Connection)

            'Conexao com o banco de dados

            mCnx = New ADODB.Connection
            ' The connection belongs to the caller. This object only keeps the reference and never
            ' opens or closes it.
            mCnx = pVal
            'Necessario indicar o NOVO SET!
            mTotalSet = True
        End Set
    End Property

    ''' <summary>
    ''' Retorno is set by MontaSet, LeProximo, Salva, SalvaDireto and Exclui. BuscaChave reports
    ''' through its own return value and leaves Retorno unchanged.
    ''' </summary>
    Public ReadOnly Property Retorno() As Short

        'Codigo de retorno
        '0 - OK (sucesso)
        '1 - Limite atingido (fim da colecao/nao encontrado)
        '2 - Falha

        Get
            Retorno = mRetorno

        End Get

    End Property

    Public WriteOnly Property TotalSet() As Boolean

        'Montar um set completo, ignorando os filtros se existirem

        Set(ByVal pVal As Boolean)
            mTotalSet = pVal
        End Set

    End Property

    Public WriteOnly Property BDClasse() As Short

        'Codigo do banco de dados
        '1 - ORACLE
        '2 - SQL
        '3 - ACCESS
        'Define as opções que dependem do tipo de banco usado (mais no codigo)

        Set(ByVal pVal As Short)
            mTipoBanco = pVal
            'BEGIN ... END para SQL-Server e ORACLE
            If mTipoBanco = 1 Then
                SqlDr = "Begin "
            End If
        End Set

    End Property

    '##AAB_INICIO_PROPRIEDADE_SET

    '##AAB_FIM_PROPRIEDADE_SET

    '##AAB_INICIO_PROPRIEDADE_GET

    '##AAB_FIM_PROPRIEDADE_GET

    Public WriteOnly Property OrdemSet() As Short

        'Ordem do Grid
        Set(ByVal pVal As Short)
            mOrdemSet = pVal
        End Set

    End Property

    '-->> METODOS <<---------------------------------------------------------------------------

    '-->> MontaSet <<--------------------------------------------------------------------------

    Public Sub MontaSet()

        'Monta um set de acordo com as propriedades setadas
        '(vai para o primeiro registro do set)

        On Error GoTo MontaSet_erro

        Dim Sql As String

        'Liberar memoria, em caso de existencia de um Dset

        If mCnx Is Nothing Then
            Call oErr.CR_ExibeErros(1002, "", 16, "Método: MontaSet", 1)
            mRetorno = 2
            Exit Sub
        End If

        ' -1 is the constructor's value for "no database type chosen". BDClasse must be assigned
        ' before any query.
        If mTipoBanco = -1 Then
            Call oErr.CR_ExibeErros(1020, "", 16, "Método: MontaSet", 1)
            mRetorno = 2
            Exit Sub
        End If

        ' Any earlier set and its position are discarded, so LeProximo continues from the new
        ' result only.
        FechaRecordset(mDset)
        mDset = Nothing
        mDset = New ADODB.Recordset

        ' The markers before each value follow the field types: @ for the date, $[...] for text, %
        ' for integers and # for doubles. CR_Traduz must accept the text before CR_SQLGerado is
        ' executed. If it rejects the text, the generated text is shown with error 1019 and
        ' nothing runs.
        Sql = "SELECT * FROM ESO_S1202_RMRPPS_REC_ITENS_PA"
        Sql = Sql & " WHERE "
        Sql = Sql & " DataGeracao = @" & mDataGeracao
        Sql = Sql & " AND HoraGeracao =$[" & mHoraGeracao & "]"
        Sql = Sql & " AND CodEmpresa =$[" & mCodEmpresa & "]"
        Sql = Sql & " AND Competencia = %" & mCompetencia
        Sql = Sql & " AND cpfTrab =$[" & mcpfTrab & "]"
        Sql = Sql & " AND ideChavePeriodo =$[" & mideChavePeriodo & "]"
        ' With TotalSet the filter stops at the first six key columns and returns every line of
        ' that worker and period. The lines are ordered by the other four key columns so LeProximo
        ' walks them in a stable order. Without TotalSet the full ten-column key is matched, the
        ' same key that BuscaChave, Salva and Exclui use.
        If Not mTotalSet Then
            Sql = Sql & " AND perRef =$[" & mperRef & "]"
            Sql = Sql & " AND ideChaveLocal =$[" & mideChaveLocal & "]"
            Sql = Sql & " AND CodPessoa = %" & mCodPessoa
            Sql = Sql & " AND codRubr =$[" & mcodRubr & "]"
        Else
            Sql = Sql & " ORDER BY perRef, ideChaveLocal, CodPessoa, codRubr ASc"
        End If

        With oSQL
            If .CR_Traduz(Sql, False) Then
                mDset = mCnx.Execute(.CR_SQLGerado, Options:=0)
            Else
                Call oErr.CR_ExibeErros(1019, .CR_MsgErro & vbNewLine & .CR_SQLGerado, 16, "Método: MontaSet", 0)
                mRetorno = 2
                Exit Sub
            End If
        End With

        ' An empty result leaves every property holding its previous value. Only mRetorno = 1
        ' tells the caller nothing was found.
        If mDset.EOF Then
            mRetorno = 1
            Exit Sub
        End If

        ' sMoveDados sets mRetorno = 0 when it loads the row; MontaSet itself never does.
        sMoveDados()
        Exit Sub

MontaSet_erro:

        Call oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Método: MontaSet", 0)
        mRetorno = 2
    End Sub

    '-->> BuscaChave <<------------------------------------------------------------------------

    Public Function BuscaChave() As Boolean

        'Buscar pela chave primaria, retornando VERDADEIRO se ela existir
        'ou FALSO se ela nao existir

        On Error GoTo BuscaChave_erro

        Dim Sql As String

        mBuscaChave = False
        BuscaChave = False

        If mCnx Is Nothing Then
            Call oErr.CR_ExibeErros(1002, "", 16, "Método: BuscaChave", 1)
            Exit Function
        End If

        If mTipoBanco = -1 Then
            Call oErr.CR_ExibeErros(1020, "", 16, "Método: BuscaChave", 1)
            Exit Function
        End If

        ' A separate recordset leaves the cursor of mDset from MontaSet where it is, so a key
        ' check during browsing does not disturb LeProximo.
        Dim rc As ADODB.Recordset 'Usado apenas nas buscas de chave
        Sql = "SELECT * FROM ESO_S1202_RMRPPS_REC_ITENS_PA"
        Sql = Sql & " WHERE "
        Sql = Sql & " DataGeracao = @" & mDataGeracao
        Sql = Sql & " AND HoraGeracao =$[" & mHoraGeracao & "]"
        Sql = Sql & " AND CodEmpresa =$[" & mCodEmpresa & "]"
        Sql = Sql & " AND Competencia = %" & mCompetencia
        Sql = Sql & " AND cpfTrab =$[" & mcpfTrab & "]"
        Sql = Sql & " AND ideChavePeriodo =$[" & mideChavePeriodo & "]"
        Sql = Sql & " AND perRef =$[" & mperRef & "]"
        Sql = Sql & " AND ideChaveLocal =$[" & mideChaveLocal & "]"
        Sql = Sql & " AND CodPessoa = %" & mCodPessoa
        Sql = Sql & " AND codRubr =$[" & mcodRubr & "]"

        With oSQL
            If .CR_Traduz(Sql, False) Then
                rc = mCnx.Execute(.CR_SQLGerado, Options:=0)
            Else
                Call oErr.CR_ExibeErros(1019, .CR_MsgErro & vbNewLine & .CR_SQLGerado, 16, "Método: BuscaChave", 0)
                GoTo BuscaChave_exit
            End If
        End With

        ' The result is kept in mChaveExiste and mBuscaChave for Salva. Neither is reset when key
        ' properties change or after a write, so call BuscaChave again whenever the key differs
        ' from the one last checked.
        If rc.EOF Then
            mChaveExiste = False
            BuscaChave = False
        Else
            mChaveExiste = True
            BuscaChave = True
        End If
        mBuscaChave = True

BuscaChave_exit:
        FechaRecordset(rc)
        rc = Nothing
        Exit Function

BuscaChave_erro:

        Call oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Método: BuscaChave", 0)
        ' Leaving mBuscaChave False makes the next Salva refuse with error 1024 instead of acting
        ' on an unknown key state.
        mBuscaChave = False
        BuscaChave = False

        Resume BuscaChave_exit

    End Function

    '-->> Salva <<-----------------------------------------------------------------------------

    Public Sub Salva(ByVal pModo As Short)

        'Grava os valores da classe no banco de dados
        '(Precisa ser chamada por uma rotina de controle de dados)

        On Error GoTo Salva_erro

        Dim Sql As String
        Dim wModo As Short

        ' BuscaChave must have run first, because its result decides between INSERT and UPDATE.
        If Not mBuscaChave Then
            Call oErr.CR_ExibeErros(1024, "", 16, "Método: Salva", 1)
            mRetorno = 2
            Exit Sub
        End If

        'Determinando o tipo de operacao
        If mChaveExiste Then
            If pModo = 1 Then
                Call oErr.CR_ExibeErros(15, "", 16, "Método: Salva", 0)
                mRetorno = 2
                Exit Sub
            End If
            wModo = 0 '(uso modo=0 para "e igual a ate´ o fim do if"
        Else
            If pModo <> 1 Then
                Call oErr.CR_ExibeErros(45, "", 16, "Método: Salva", 0)
                mRetorno = 2
                Exit Sub
            End If
            wModo = 1
        End If

Salva_pul_1:

        If wModo = 1 Then
            'GERAR UM INSERT

            Sql = "INSERT INTO ESO_S1202_RMRPPS_REC_ITENS_PA("
            Sql = Sql & "DataGeracao,"
            Sql = Sql & "HoraGeracao,"
            Sql = Sql & "CodEmpresa,"
            Sql = Sql & "Competencia,"
            Sql = Sql & "cpfTrab,"
            Sql = Sql & "ideChavePeriodo,"
            Sql = Sql & "perRef,"
            Sql = Sql & "ideEstabLotTpInsc,"
            Sql = Sql & "ideEstabLotNrInsc,"
            Sql = Sql & "ideChaveLocal,"
            Sql = Sql & "CodPessoa,"
            Sql = Sql & "matricula,"
            Sql = Sql & "codRubr,"
            Sql = Sql & "ideTabRubr,"
            Sql = Sql & "qtdRubr,"
            Sql = Sql & "fatorRubr,"
            Sql = Sql & "vrUnit,"
            Sql = Sql & "vrRubr)"
            Sql = Sql & " VALUES ("
            ' A blank DataGeracao is written as NULL, and sMoveDados reads a NULL back as an empty
            ' string.
            If Trim(mDataGeracao) = "" Then
                Sql = Sql & "NULL,"
            Else
                Sql = Sql & "@" & mDataGeracao & ","
            End If
            Sql = Sql & "$[" & mHoraGeracao & "]" & ","
            Sql = Sql & "$[" & mCodEmpresa & "]" & ","
            Sql = Sql & "%" & mCompetencia & ","
            Sql = Sql & "$[" & mcpfTrab & "]" & ","
            Sql = Sql & "$[" & mideChavePeriodo & "]" & ","
            Sql = Sql & "$[" & mperRef & "]" & ","
            Sql = Sql & "%" & mideEstabLotTpInsc & ","
            Sql = Sql & "$[" & mideEstabLotNrInsc & "]" & ","
            Sql = Sql & "$[" & mideChaveLocal & "]" & ","
            Sql = Sql & "%" & mCodPessoa & ","
            Sql = Sql & "$[" & mmatricula & "]" & ","
            Sql = Sql & "$[" & mcodRubr & "]" & ","
            Sql = Sql & "$[" & mideTabRubr & "]" & ","
            Sql = Sql & "#" & mqtdRubr & ","
            Sql = Sql & "#" & mfatorRubr & ","
            Sql = Sql & "#" & mvrUnit & ","
            Sql = Sql & "#" & mvrRubr & ")"

        Else


            'GERAR UM UPDATE

            Sql = "UPDATE ESO_S1202_RMRPPS_REC_ITENS_PA SET "
            Sql = Sql & "ideEstabLotTpInsc = %" & mideEstabLotTpInsc & ","
            Sql = Sql & "ideEstabLotNrInsc =$[" & mideEstabLotNrInsc & "],"
            Sql = Sql & "matricula =$[" & mmatricula & "],"
            Sql = Sql & "ideTabRubr =$[" & mideTabRubr & "],"
            Sql = Sql & "qtdRubr = #" & mqtdRubr & ","
            Sql = Sql & "fatorRubr = #" & mfatorRubr & ","
            Sql = Sql & "vrUnit = #" & mvrUnit & ","
            Sql = Sql & "vrRubr = #" & mvrRubr
            Sql = Sql & " WHERE "
            Sql = Sql & " DataGeracao = @" & mDataGeracao
            Sql = Sql & " AND HoraGeracao =$[" & mHoraGeracao & "]"
            Sql = Sql & " AND CodEmpresa =$[" & mCodEmpresa & "]"
            Sql = Sql & " AND Competencia = %" & mCompetencia
            Sql = Sql & " AND cpfTrab =$[" & mcpfTrab & "]"
            Sql = Sql & " AND ideChavePeriodo =$[" & mideChavePeriodo & "]"
            Sql = Sql & " AND perRef =$[" & mperRef & "]"
            Sql = Sql & " AND ideChaveLocal =$[" & mideChaveLocal & "]"
            Sql = Sql & " AND CodPessoa = %" & mCodPessoa
            Sql = Sql & " AND codRubr =$[" & mcodRubr & "]"

        End If

        With oSQL
            If .CR_Traduz(Sql, False) Then
                mCnx.Execute(.CR_SQLGerado)
            Else
                Call oErr.CR_ExibeErros(1019, .CR_MsgErro & vbNewLine & .CR_SQLGerado, 16, "Método: Salva", 0)
                mRetorno = 2
                Exit Sub
            End If
        End With

        mRetorno = 0

Salva_exit:

        Exit Sub

Salva_erro:

        ' Choosing Retry in the error dialog jumps back, rebuilds the statement from the current
        ' property values and runs it again. Any other answer sets mRetorno = 2.
        If oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Método: Salva", 0) = vbRetry Then
            Resume Salva_pul_1
        End If

        mRetorno = 2
        Resume Salva_exit

    End Sub

    '-->> SalvaDireto <<-----------------------------------------------------------------------

    Public Sub SalvaDireto(ByVal pModo As Short)

        'Grava os valores da classe no banco de dados.
        'A cada chamada à SalvaDireto, cada GRUPO de valores é gravado
        'com o UPDATE ou INSERT necessário.
        'pModo = INSERT ou UPDATE - nao faz mais nada
        'pModo = DIRETO - faz BuscaChave e Salva
        'pModo = FLUSH - descarrega o buffer (executa blocos anonimos)

        On Error GoTo SalvaDireto_erro

        Dim Sql As String
        Dim Tp As Short

SalvaDireto_flush:

        'Descarregar o buffer do bloco annimo
        If pModo = 9 Then
            If mTipoBanco = 1 Or mTipoBanco = 2 Then
                'UPDATE 4-->> 
                'Executa o BEGIN..END SQL-SERVER, ORACLE
                If Trim(SqlDr) <> "" And UCase(Trim(SqlDr)) <> UCase("BEGIN") Then
                    If mTipoBanco = 1 Then
                        ' Oracle needs the anonymous block closed, so "End;" is added only for
                        ' type 1. For type 2 the buffer is a plain list of statements, each ending
                        ' in ";", sent in one call.
                        mCnx.Execute(SqlDr & "End;")
                    Else
                        mCnx.Execute(SqlDr)
                    End If
                End If
                mRetorno = 0
                SqlDr = ""
                'UPDATE 4-->> 
                If mTipoBanco = 1 Then
                    ' Prime the buffer again so the next queued INSERT lands inside a new block.
                    ' Without this, the next Oracle flush would add "End;" to statements that have
                    ' no "Begin".
                    SqlDr = "Begin "
                End If
            Else
                mRetorno = 0
                SqlDr = ""
                'UPDATE 4-->> 
            End If
            Exit Sub
        End If

        ' Tp is always 1, so every call other than 9 builds an INSERT whatever pModo holds. No key
        ' lookup is made, so duplicate keys are not checked here.
        Tp = 1

SalvaDireto_pul_1:

        If Tp = 1 Then
            'GERAR UM INSERT

            Sql = "INSERT INTO ESO_S1202_RMRPPS_REC_ITENS_PA("
            Sql = Sql & "DataGeracao,"
            Sql = Sql & "HoraGeracao,"
            Sql = Sql & "CodEmpresa,"
            Sql = Sql & "Competencia,"
            Sql = Sql & "cpfTrab,"
            Sql = Sql & "ideChavePeriodo,"
            Sql = Sql & "perRef,"
            Sql = Sql & "ideEstabLotTpInsc,"
            Sql = Sql & "ideEstabLotNrInsc,"
            Sql = Sql & "ideChaveLocal,"
            Sql = Sql & "CodPessoa,"
            Sql = Sql & "matricula,"
            Sql = Sql & "codRubr,"
            Sql = Sql & "ideTabRubr,"
            Sql = Sql & "qtdRubr,"
            Sql = Sql & "fatorRubr,"
            Sql = Sql & "vrUnit,"
            Sql = Sql & "vrRubr)"
            Sql = Sql & " VALUES ("
            If Trim(mDataGeracao) = "" Then
                Sql = Sql & "NULL,"
            Else
                Sql = Sql & "@" & mDataGeracao & ","
            End If
            Sql = Sql & "$[" & mHoraGeracao & "]" & ","
            Sql = Sql & "$[" & mCodEmpresa & "]" & ","
            Sql = Sql & "%" & mCompetencia & ","
            Sql = Sql & "$[" & mcpfTrab & "]" & ","
            Sql = Sql & "$[" & mideChavePeriodo & "]" & ","
            Sql = Sql & "$[" & mperRef & "]" & ","
            Sql = Sql & "%" & mideEstabLotTpInsc & ","
            Sql = Sql & "$[" & mideEstabLotNrInsc & "]" & ","
            Sql = Sql & "$[" & mideChaveLocal & "]" & ","
            Sql = Sql & "%" & mCodPessoa & ","
            Sql = Sql & "$[" & mmatricula & "]" & ","
            Sql = Sql & "$[" & mcodRubr & "]" & ","
            Sql = Sql & "$[" & mideTabRubr & "]" & ","
            Sql = Sql & "#" & mqtdRubr & ","
            Sql = Sql & "#" & mfatorRubr & ","
            Sql = Sql & "#" & mvrUnit & ","
            Sql = Sql & "#" & mvrRubr & ")"

        End If

        ' Any other database type, including the unset -1, executes each INSERT at once instead of
        ' queuing it.
        If mTipoBanco <> 1 And mTipoBanco <> 2 Then

            'UPDATE 4-->> 
            With oSQL
                If .CR_Traduz(Sql, False) Then
                    mCnx.Execute(.CR_SQLGerado)
                Else
                    Call oErr.CR_ExibeErros(1019, .CR_MsgErro & vbNewLine & .CR_SQLGerado, 16, "Método: Salva", 0)
                    mRetorno = 2
                    Exit Sub
                End If
            End With
            'UPDATE 4-->> 

            mRetorno = 0

        Else

            'UPDATE 4-->> 
            'Executar o bloco em SQL-SERVER e ORACLE
            'UPDATE 4-->> 
            With oSQL
                If .CR_Traduz(Sql, False) Then
                    ' For types 1 and 2 the translated INSERT is only appended to the buffer.
                    ' Nothing reaches the database until SalvaDireto(9), so mRetorno = 0 here
                    ' means queued, not written, and an error in any queued row shows up only at
                    ' flush time.
                    SqlDr += .CR_SQLGerado & ";"
                Else
                    Call oErr.CR_ExibeErros(1019, .CR_MsgErro & vbNewLine & .CR_SQLGerado, 16, "Método: Salva", 0)
                    mRetorno = 2
                    Exit Sub
                End If
            End With
            'UPDATE 4-->> 

            mRetorno = 0

        End If

SalvaDireto_exit:

        Exit Sub

SalvaDireto_erro:

        ' For pModo = 9 Retry runs the flush again; otherwise it rebuilds the INSERT from the
        ' current property values and executes or queues it again. Any other answer sets mRetorno = 2.
        If oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Método: Salva", 0) = vbRetry Then
            If pModo = 9 Then
                Resume SalvaDireto_flush
            End If
            Resume SalvaDireto_pul_1
        End If

        mRetorno = 2
        If pModo = 9 Then
            SqlDr = ""
            If mTipoBanco = 1 Then
                SqlDr = "Begin "
            End If
        End If
        Resume SalvaDireto_exit

    End Sub

    '-->> sMoveDados <<------------------------------------------------------------------------

    Private Sub sMoveDados()

        'Passa os dados contidos no set para as propriedades da classe

        On Error GoTo sMoveDados_erro

        If mDset Is Nothing Then
            mRetorno = 1
            Exit Sub
        End If

        ' This is also reached when LeProximo has moved past the last row.
        If mDset.EOF Then
            mRetorno = 1
            Exit Sub
        End If

        'Campos de preenchimento obrigatorio
        If IsDBNull(mDset("DataGeracao").Value) Then
            mDataGeracao = ""
        Else
            mDataGeracao = mDset("DataGeracao").Value
        End If
        If IsDBNull(mDset("HoraGeracao").Value) Then
            mHoraGeracao = ""
        Else
            mHoraGeracao = mDset("HoraGeracao").Value
        End If
        If IsDBNull(mDset("CodEmpresa").Value) Then
            mCodEmpresa = ""
        Else
            mCodEmpresa = mDset("CodEmpresa").Value
        End If
        If IsDBNull(mDset("Competencia").Value) Then
            mCompetencia = 0
        Else
            mCompetencia = mDset("Competencia").Value
        End If
        If IsDBNull(mDset("cpfTrab").Value) Then
            mcpfTrab = ""
        Else
            mcpfTrab = mDset("cpfTrab").Value
        End If
        If IsDBNull(mDset("ideChavePeriodo").Value) Then
            mideChavePeriodo = ""
        Else
            mideChavePeriodo = mDset("ideChavePeriodo").Value
        End If
        If IsDBNull(mDset("perRef").Value) Then
            mperRef = ""
        Else
            mperRef = mDset("perRef").Value
        End If
        If IsDBNull(mDset("ideEstabLotTpInsc").Value) Then
            mideEstabLotTpInsc = 0
        Else
            mideEstabLotTpInsc = mDset("ideEstabLotTpInsc").Value
        End If
        If IsDBNull(mDset("ideEstabLotNrInsc").Value) Then
            mideEstabLotNrInsc = ""
        Else
            mideEstabLotNrInsc = mDset("ideEstabLotNrInsc").Value
        End If
        If IsDBNull(mDset("ideChaveLocal").Value) Then
            mideChaveLocal = ""
        Else
            mideChaveLocal = mDset("ideChaveLocal").Value
        End If
        If IsDBNull(mDset("CodPessoa").Value) Then
            mCodPessoa = 0
        Else
            mCodPessoa = mDset("CodPessoa").Value
        End If
        If IsDBNull(mDset("matricula").Value) Then
            mmatricula = ""
        Else
            mmatricula = mDset("matricula").Value
        End If
        If IsDBNull(mDset("codRubr").Value) Then
            mcodRubr = ""
        Else
            mcodRubr = mDset("codRubr").Value
        End If
        If IsDBNull(mDset("ideTabRubr").Value) Then
            mideTabRubr = ""
        Else
            mideTabRubr = mDset("ideTabRubr").Value
        End If
        If IsDBNull(mDset("qtdRubr").Value) Then
            mqtdRubr = 0.0#
        Else
            mqtdRubr = oLib.CR_fFormataValor(mDset("qtdRubr").Value)
        End If
        If IsDBNull(mDset("fatorRubr").Value) Then
            mfatorRubr = 0.0#
        Else
            mfatorRubr = oLib.CR_fFormataValor(mDset("fatorRubr").Value)
        End If
        If IsDBNull(mDset("vrUnit").Value) Then
            mvrUnit = 0.0#
        Else
            mvrUnit = oLib.CR_fFormataValor(mDset("vrUnit").Value)
        End If
        If IsDBNull(mDset("vrRubr").Value) Then
            mvrRubr = 0.0#
        Else
            mvrRubr = oLib.CR_fFormataValor(mDset("vrRubr").Value)
        End If

        mRetorno = 0

Exit_sMoveDados:

        Exit Sub

sMoveDados_erro:

        Call oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Método: MoveDados", 0)
        mRetorno = 2

    End Sub

    '-->> Exclui <<----------------------------------------------------------------------------

    Public Sub Exclui()

        'Apaga um registro do banco de dados

        On Error GoTo Exclui_erro

        Dim Sql As String

        Sql = "DELETE FROM ESO_S1202_RMRPPS_REC_ITENS_PA"
        Sql = Sql & " WHERE "
        Sql = Sql & " DataGeracao = @" & mDataGeracao
        Sql = Sql & " AND HoraGeracao =$[" & mHoraGeracao & "]"
        Sql = Sql & " AND CodEmpresa =$[" & mCodEmpresa & "]"
        Sql = Sql & " AND Competencia = %" & mCompetencia
        Sql = Sql & " AND cpfTrab =$[" & mcpfTrab & "]"
        Sql = Sql & " AND ideChavePeriodo =$[" & mideChavePeriodo & "]"
        Sql = Sql & " AND perRef =$[" & mperRef & "]"
        Sql = Sql & " AND ideChaveLocal =$[" & mideChaveLocal & "]"
        Sql = Sql & " AND CodPessoa = %" & mCodPessoa
        Sql = Sql & " AND codRubr =$[" & mcodRubr & "]"

        With oSQL
            If .CR_Traduz(Sql, False) Then
                ' A DELETE that matches no row raises no error, so mRetorno = 0 does not prove a
                ' row was removed.
                mCnx.Execute(.CR_SQLGerado)
            Else
                Call oErr.CR_ExibeErros(1019, .CR_MsgErro & vbNewLine & .CR_SQLGerado, 16, "Método: Exclui", 0)
                mRetorno = 2
                Exit Sub
            End If
        End With
        mRetorno = 0

Exclui_exit:

        Exit Sub

Exclui_erro:

        Call oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Método: Exclui", 0)
        mRetorno = 2

    End Sub

    '-->> LeProximo <<-------------------------------------------------------------------------

    Public Sub LeProximo()

        'Ler o proximo registro do banco de dados

        On Error Resume Next

        ' Without a prior MontaSet there is nothing to read.
        If mDset Is Nothing Then
            mRetorno = 1
            Exit Sub
        End If

        ' Errors are ignored here. MoveNext on an exhausted recordset leaves EOF True, so repeated
        ' calls keep returning 1.
        mDset.MoveNext()

        If mDset.EOF Then
            mRetorno = 1
        Else
            sMoveDados()
        End If
    End Sub

    '##AAB_INICIO_CLASS_TERMINATE

    '##AAB_FIM_CLASS_TERMINATE

    Private Sub Class_Initialize_VB6()
        'Incializacao

    End Sub

    ''' <summary>
    ''' This only drops the references: the recordset is closed only by Dispose and the caller's
    ''' connection is left open. It runs from both Dispose and the finalizer, and errors are ignored so a second
    ''' run is harmless.
    ''' </summary>
    Private Sub Class_Terminate_VB6()

        'Terminate

        On Error Resume Next

        mDset = Nothing
        mCnx = Nothing

        '##AAB_INICIO_TERMINATE

        '##AAB_FIM_TERMINATE

    End Sub

    Public Sub New()
        MyBase.New()
        mChaveExiste = False
        mBuscaChave = False
        mCnx = Nothing
        mDset = Nothing
        mTipoBanco = -1
        mHoraGeracao = ""
        mCodEmpresa = ""
        mcpfTrab = ""
        mideChavePeriodo = ""
        mperRef = ""
        mideEstabLotNrInsc = ""
        mideChaveLocal = ""
        mmatricula = ""
        mcodRubr = ""
        mideTabRubr = ""
        ' The buffer starts empty. For Oracle it gets its "Begin " only when BDClasse is set to 1.
        SqlDr = ""
        Class_Initialize_VB6()
    End Sub

    Protected Overrides Sub Finalize()
        Dispose(False)
        MyBase.Finalize()
    End Sub

#Region "IDisposable Support"
    Public Sub Dispose() Implements IDisposable.Dispose
        Dispose(True)
        GC.SuppressFinalize(Me)
    End Sub
    Protected Overridable Sub Dispose(ByVal disposing As Boolean)
        If disposing Then FechaRecordset(mDset)
        Class_Terminate_VB6()
    End Sub
#End Region
End Class
