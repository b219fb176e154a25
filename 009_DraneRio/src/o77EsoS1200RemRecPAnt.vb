' Keeps one row of table ESO_S1200_REMUN_REC_PA in private fields exposed as properties, and moves
' it to and from the database through an ADODB connection that the caller supplies. Every
' statement is built as text, with a marker beside each value, passed through oSQL.CR_Traduz, and
' only the resulting CR_SQLGerado is executed; errors are shown through oErr.CR_ExibeErros. A row
' is identified by seven columns: DataGeracao, HoraGeracao, CodEmpresa, Competencia, cpfTrab,
' ideChavePeriodo and CodPessoa. A caller assigns BDConexao and BDClasse first, then reads rows
' with MontaSet followed by LeProximo, calls BuscaChave before Salva, or calls Exclui. Most
' methods leave their outcome in Retorno: 0 for success, 1 for no row, 2 for an error.
Option Strict Off
Option Explicit On

Imports VBLibrary

''' <summary>
''' Implements IDisposable so that Dispose closes the recordset held in mDset; the connection
''' reference is dropped but never closed by this class.
''' </summary>
Friend Class o77EsoS1200RemRecPAnt
	Implements System.IDisposable
	'%+------------------------------------------------------------------------+
	'%@ CLASSE PARA MANIPULAR TABELA ESO_S1200_REMUN_REC_PA                   +
	'%+------------------------------------------------------------------------+
	
	Private Const ctObj As String = "o77EsoS1200RemRecPAnt"
	
	'##VERSION (1.0)
	
	'ARQUIVO GERADO PELO PROGRAMA CHKTABBAS.EXE
	'EM 18/01/2018 ÀS 13:38:27
	
	
	
	'-----------------------------------------------------------------------------
	'Declaração das Variáveis de Trabalho
	'-----------------------------------------------------------------------------
	'Exceção de Chave ( True achou chave - False nao achou chave )
	Private mChaveExiste As Boolean = False
	'Indica que a busca por chave foi efetuada
	Private mBuscaChave As Boolean = False 'Local copy
	'Conexão com o banco a ser utilizado pela classe
	Private mCnx As ADODB.Connection = Nothing
	'Recordset com os dados da tabela
	Private mDset As ADODB.Recordset = Nothing
	'Flag que indica o Retorno do Método
	Private mRetorno As Short
	'Flag Indicando Recordset Completo
	Private mTotalSet As Boolean
	'Flag para indicar a ordem de leitura dos dados
	Private mOrdemSet As Short
	'Tipo de Conexão do Banco de Dados
	Private mTipoBanco As Short = -1
	
	
	'-----------------------------------------------------------------------------
	'Declaração das Propriedades para acesso externo
	'-----------------------------------------------------------------------------
	Private mDataGeracao As Object
	''' <summary>
	''' The string key fields start as empty strings rather than Nothing, so a search made before
	''' they are set compares against empty text.
	''' </summary>
	Private mHoraGeracao As String = ""
	Private mCodEmpresa As String = ""
	''' <summary>
	''' Competencia and CodPessoa are written after the % marker as CStr of the integer; for example
	''' Competencia 201801 becomes " AND Competencia = %201801" in a filter.
	''' </summary>
	Private mCompetencia As Integer
	Private mcpfTrab As String = ""
	''' <summary>
	''' dtAcConv and DtEfAcConv have no initial value, so they start as Nothing; Trim of Nothing
	''' gives an empty string, so an INSERT made before they are assigned stores NULL in both
	''' columns.
	''' </summary>
	Private mdtAcConv As String
	Private mtpAcConv As String = ""
	Private mcompAcConv As String = ""
	Private mDtEfAcConv As String
	Private mdsc As String = ""
	Private mremunSuc As String = ""
	Private mideRecPgto As String = ""
	''' <summary>
	''' vrRec is the only Double field; it is written after the # marker and read back through
	''' oLib.CR_fFormataValor before CDbl.
	''' </summary>
	Private mvrRec As Double
	Private mideChavePeriodo As String = ""
	Private mCodPessoa As Integer
	Private mmatricula As String = ""
	Private mESTipoCategoria As Short
	Private mESTipoVinculo As Short
	Private mcodCateg As String = ""
	''' <summary>
	''' dtPgto, like DataGeracao, is an Object, so it can hold either the column value or the empty
	''' string that sMoveDados stores when the column is Null.
	''' </summary>
	Private mdtPgto As Object
	''' <summary>
	''' Loaded from the column named MatrESocial and written to the column matrESocial.
	''' </summary>
	Private mMatrESocial As String = ""
	'-----------------------------------------------------------------------------
	'Declaração das Funções Públicas da Classe
	'-----------------------------------------------------------------------------

    '-----------------------------------------------------------------------------
    'Métodos para leitura do que vem do recordset conforme abaixo
    'Muito cuidado para nao utilizar ["pontos"], somente [colchetes]
    '-----------------------------------------------------------------------------
    Public Property DtEfAcConv() As String
        Get
            DtEfAcConv = mDtEfAcConv
        End Get
        Set(value As String)
            ' Text that VB6Methods.IsDate6 rejects makes an UPDATE write NULL here, while an
            ' INSERT writes NULL only for blank text; dtAcConv follows the same rules.
            mDtEfAcConv = value
        End Set
    End Property
    
    Public Property MatrESocial() As String
		Get
		
			'##ACHECKSUM_AVISO ATENCAO!! ESSAS LINHAS FORAM INSERIDAS PELO COMPILADOR (NAO ALTERE!)
			MatrESocial = mMatrESocial
			
		End Get
		Set(value As String) '##ACHECKSUM
		
			mMatrESocial = value
			
		End Set
	End Property
	
    Public Property dtPgto() As Object
		Get
		
			dtPgto = mdtPgto
			
		End Get
		Set(value As Object) '##ACHECKSUM
		
			mdtPgto = value
			
		End Set
	End Property
	
	''' <summary>
	''' Part of the key; it is concatenated after the @ marker in every filter, and an INSERT writes
	''' NULL for it when its trimmed text is empty.
	''' </summary>
	Public Property DataGeracao() As Object
		Get
		
			DataGeracao = mDataGeracao
			
		End Get
		Set(value As Object) '##ACHECKSUM
		
			mDataGeracao = value
			
		End Set
	End Property
	
	
	Public Property HoraGeracao() As String
		Get
		
			HoraGeracao = mHoraGeracao
			
		End Get
		Set(value As String) '##ACHECKSUM
		
			mHoraGeracao = value
			
		End Set
	End Property
	
	
	Public Property CodEmpresa() As String
		Get
		
			CodEmpresa = mCodEmpresa
			
		End Get
		Set(value As String) '##ACHECKSUM
		
			mCodEmpresa = value
			
		End Set
	End Property
	
	
	Public Property Competencia() As Integer
		Get
		
			Competencia = mCompetencia
			
		End Get
		Set(value As Integer) '##ACHECKSUM
		
			mCompetencia = value
			
		End Set
	End Property
	
	
	Public Property cpfTrab() As String
		Get
		
			cpfTrab = mcpfTrab
			
		End Get
		Set(value As String) '##ACHECKSUM
		
			mcpfTrab = value
			
		End Set
	End Property
	
	
	Public Property dtAcConv() As String
		Get
		
			dtAcConv = mdtAcConv
			
		End Get
		Set(value As String) '##ACHECKSUM
		
			mdtAcConv = value
			
		End Set
	End Property
	
	
	Public Property tpAcConv() As String
		Get
		
			tpAcConv = mtpAcConv
			
		End Get
		Set(value As String) '##ACHECKSUM
		
			mtpAcConv = value
			
		End Set
	End Property
	
	
	Public Property compAcConv() As String
		Get
		
			compAcConv = mcompAcConv
			
		End Get
		Set(value As String) '##ACHECKSUM
		
			mcompAcConv = value
			
		End Set
	End Property
	
	
	Public Property remunSuc() As String
		Get
		
			remunSuc = mremunSuc
			
		End Get
		Set(value As String) '##ACHECKSUM
		
			mremunSuc = value
			
		End Set
	End Property
	
	
	''' <summary>
	''' Not part of the key, so an UPDATE may change it; it is the second sort column when MontaSet
	''' returns all rows.
	''' </summary>
	Public Property ideRecPgto() As String
		Get
		
			ideRecPgto = mideRecPgto
			
		End Get
		Set(value As String) '##ACHECKSUM
		
			mideRecPgto = value
			
		End Set
	End Property
	
	
	Public Property vrRec() As Double
		Get
		
			vrRec = mvrRec
			
		End Get
		Set(value As Double) '##ACHECKSUM
		
			mvrRec = value
			
		End Set
	End Property
	
	
	''' <summary>
	''' Acts as a key part in BuscaChave, Salva's UPDATE, Exclui and the single-record form of
	''' MontaSet; when MontaSet returns all rows it is only the first sort column.
	''' </summary>
	Public Property ideChavePeriodo() As String
		Get
		
			ideChavePeriodo = mideChavePeriodo
			
		End Get
		Set(value As String) '##ACHECKSUM
		
			mideChavePeriodo = value
			
		End Set
	End Property
	
	
	Public Property CodPessoa() As Integer
		Get
		
			CodPessoa = mCodPessoa
			
		End Get
		Set(value As Integer) '##ACHECKSUM
		
			mCodPessoa = value
			
		End Set
	End Property
	
	
	Public Property matricula() As String
		Get
		
			matricula = mmatricula
			
		End Get
		Set(value As String) '##ACHECKSUM
		
			mmatricula = value
			
		End Set
	End Property
	
	
	Public Property ESTipoCategoria() As Short
		Get
		
			ESTipoCategoria = mESTipoCategoria
			
		End Get
		Set(value As Short) '##ACHECKSUM
		
			mESTipoCategoria = value
			
		End Set
	End Property
	
	
	Public Property ESTipoVinculo() As Short
		Get
		
			ESTipoVinculo = mESTipoVinculo
			
		End Get
		Set(value As Short) '##ACHECKSUM
		
			mESTipoVinculo = value
			
		End Set
	End Property
	
	
	Public Property codCateg() As String
		Get
		
			codCateg = mcodCateg
			
		End Get
		Set(value As String) '##ACHECKSUM
		
			mcodCateg = value
			
		End Set
	End Property
	
	
	Public Property dsc() As String
		Get
		
			dsc = mdsc
			
		End Get
		Set(value As String) '##ACHECKSUM
		
			mdsc = value
			
		End Set
	End Property
	
	
	'-----------------------------------------------------------------------------
	'Métodos de acesso para as variávei de trabalho
	'-----------------------------------------------------------------------------
	
	'Propriedade BDConexao atribui objetos conexao ao objeto de manipulação de dados
    '%BDConexao
    Public Property BDConexao() As ADODB.Connection
        Get
            BDConexao = mCnx
        End Get
        Set(value As ADODB.Connection)
            ' The setter keeps the connection object passed in and also switches mTotalSet back to
            ' True, so TotalSet must be set to False after BDConexao for MontaSet to read a single
            ' record.
            mCnx = New ADODB.Connection
            mCnx = value
            '#VERSION (2.0)

            mTotalSet = True
        End Set
    End Property

    ''' <summary>
    ''' 0 after success, 1 when no row was found or the last row was passed, 2 after any reported
    ''' error; BuscaChave and the setters leave it unchanged.
    ''' </summary>
    Public ReadOnly Property Retorno() As Short
		Get
			Retorno = mRetorno
		End Get
	End Property
	
	''' <summary>
	''' False narrows MontaSet to the full seven-column key; True, which assigning BDConexao also
	''' sets, lists every row that matches the first five key columns.
	''' </summary>
	Public WriteOnly Property TotalSet() As Boolean
		Set(value As Boolean)
			mTotalSet = value
		End Set
	End Property
	
	''' <summary>
	''' Stored as mTipoBanco; MontaSet and BuscaChave refuse to run while it is still -1 and report
	''' error 1020.
	''' </summary>
	Public WriteOnly Property BDClasse() As Short
		Set(value As Short)
			mTipoBanco = value
		End Set
	End Property
	
	
	Public WriteOnly Property OrdemSet() As Short
		Set(value As Short)
			mOrdemSet = value
		End Set
	End Property
	
	
	'-----------------------------------------------------------------------------
	'Implementação dos Métodos da CLASSE
	' * Operações suportadas *
	' Pesquisa, Alteração, Inclusão, Exclusão, Leitura
	'-----------------------------------------------------------------------------
	
	'CR_MontaBuscaChave
	Public Sub MontaSet()
		'--------------------------------------------------
		'Variáveis locais
		'--------------------------------------------------
		Dim BuscaChaveSQL As String
		
		
		' Any runtime error from here on, including one raised by Execute, is shown and leaves
		' Retorno at 2.
		On Error GoTo TrataErro
		
		'##ACHECKSUM Private Objetos
		
		'--------------------------------------------------
		'Escrever a string de busca
		'--------------------------------------------------
		BuscaChaveSQL = ""
		
		'--------------------------------------------------
		'Verificar a validade dos parametros mCnxMontaSet
		'--------------------------------------------------
		If mCnx Is Nothing Then
			' Without a connection, nothing is queried and the previous recordset is kept as it
			' was.
			oErr.CR_ExibeErros(1002, "", 16, "Método: MontaSet", 1)
			'#VERSION (3.0)
			
			mRetorno = 2
			Exit Sub
		End If
		
		If mTipoBanco = (-1) Then
			oErr.CR_ExibeErros(1020, "", 16, "Método: MontaSet", 1)
			'##VERSION (3.0)
			
			mRetorno = 2
			Exit Sub
		End If
		
		'--------------------------------------------------
		'Limpar Dataset
		'--------------------------------------------------
		FechaRecordset(mDset)
		' The previous recordset is closed before the new query runs, so rows from an earlier
		' MontaSet can no longer be reached with LeProximo.
		mDset = Nothing
		
		'--------------------------------------------------
		'Instanciar o objeto DataSet
		'--------------------------------------------------
		mDset = New ADODB.Recordset
		
		'--------------------------------------------------
		'Definir e Executar a Consulta
		'--------------------------------------------------
		BuscaChaveSQL = "SELECT * FROM ESO_S1200_REMUN_REC_PA"
		BuscaChaveSQL = BuscaChaveSQL & " WHERE "
		' The first five key columns always filter; each value is spliced in with its marker: @
		' for the date, $[...] around text and % before integers.
		BuscaChaveSQL = BuscaChaveSQL & " DataGeracao = @" & mDataGeracao
		BuscaChaveSQL = BuscaChaveSQL & " AND HoraGeracao =$[" & mHoraGeracao & "]"
		BuscaChaveSQL = BuscaChaveSQL & " AND CodEmpresa =$[" & mCodEmpresa & "]"
		BuscaChaveSQL = BuscaChaveSQL & " AND Competencia = %" & CStr(mCompetencia)
		BuscaChaveSQL = BuscaChaveSQL & " AND cpfTrab =$[" & mcpfTrab & "]"
		' With mTotalSet False, the filter adds ideChavePeriodo and CodPessoa, giving the same
		' seven-column key that BuscaChave uses; with True it stays at five columns and the rows
		' come back sorted.
		If Not mTotalSet Then 'SE FOR FALSE, BuscaChave OU MONTASET POR UM ÚNICO CADASTRO
			BuscaChaveSQL = BuscaChaveSQL & " AND ideChavePeriodo =$[" & mideChavePeriodo & "]"
			BuscaChaveSQL = BuscaChaveSQL & " AND CodPessoa = %" & CStr(mCodPessoa)
		Else
			BuscaChaveSQL = BuscaChaveSQL & " ORDER BY ideChavePeriodo, ideRecPgto, CodPessoa ASC"
		End If
		With oSQL
			If .CR_Traduz(BuscaChaveSQL, False) Then
				' Execute returns its own recordset, which replaces the empty one created above.
				mDset = mCnx.Execute(.CR_SQLGerado, , 0)
			Else
				' On a translation failure, the translator's message and the generated text are
				' shown together and no query runs.
				oErr.CR_ExibeErros(1019, .CR_MsgErro & vbCrLf & .CR_SQLGerado, 16, "Método: MontaSet", 0)
				'%%VERSION (2.2)

				mRetorno = 2
				Exit Sub
			End If
		End With
		'--------------------------------------------------
		'Ver se encontrou registros
		'--------------------------------------------------
        If mDset.EOF Then
            ' When no row matches, the fields keep the values they held, including the key that
            ' was searched for.
            mRetorno = 1
            Exit Sub
        Else
            'Move dados para as variaveis de programa conforme o Recordset
            sMoveDados()
        End If
        ' On success Retorno comes from sMoveDados, which sets 0 after filling every field from
        ' the first row.
        Exit Sub
		
TrataErro:
        oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Método: MontaSet", 0)
			'##VERSION (3.0)
			
        mRetorno = 2
        Exit Sub

    End Sub

    '###IGNORA
    Public Function BuscaChave() As Boolean
		'%+------------------------------------------------------------------------+
		'%@ DESC   : Retorna a classe com o objeto QuerDset setado e                        +
		'%           retorna True ou False se o objeto foi setado apenas com         +
		'%           a chave ou toda a linha
		'%+------------------------------------------------------------------------+
		On Error GoTo TrataErro
		Dim BuscaChaveSQL As String
		
		
		
		' Clearing the flag first means that a failure at any later step leaves Salva unable to
		' run until a search completes.
		mBuscaChave = False 'Retira Flag para Busca Chave
		
		BuscaChave = False
		
		'--------------------------------------------------
		'Verifica conexão com o objeto informado é válida
		'--------------------------------------------------
		If mCnx Is Nothing Then
			' Returns False without touching Retorno, so callers need to check the return value
			' rather than Retorno.
			oErr.CR_ExibeErros(1002, "", 16, "Método: BuscaChave", 1)
			'##VERSION (3.0)
			
			Exit Function
		End If
		
		
		'##IGNORA1 SE PERMITIR DADOS VAZIOS FORCAR PARA NULO, INSIRA A SEGUINTE LINHA:
		
		'--------------------------------------------------
		'Verificar a validade do tipo de banco
		'--------------------------------------------------
		If mTipoBanco = (-1) Then
			oErr.CR_ExibeErros(1020, "", 16, "Método: BuscaChave", 1)
			'##VERSION (3.0)
			
			Exit Function
		End If
		
		'--------------------------------------------------
		'Escrever a string de busca
		'--------------------------------------------------
		BuscaChaveSQL = ""
		BuscaChaveSQL = "SELECT * FROM ESO_S1200_REMUN_REC_PA"
		BuscaChaveSQL = BuscaChaveSQL & " WHERE "
		BuscaChaveSQL = BuscaChaveSQL & " DataGeracao = @" & mDataGeracao
		BuscaChaveSQL = BuscaChaveSQL & " AND HoraGeracao =$[" & mHoraGeracao & "]"
		BuscaChaveSQL = BuscaChaveSQL & " AND CodEmpresa =$[" & mCodEmpresa & "]"
		BuscaChaveSQL = BuscaChaveSQL & " AND Competencia = %" & CStr(mCompetencia)
		BuscaChaveSQL = BuscaChaveSQL & " AND cpfTrab =$[" & mcpfTrab & "]"
		' Unlike MontaSet, this filter always uses all seven key columns, whatever TotalSet holds.
		BuscaChaveSQL = BuscaChaveSQL & " AND ideChavePeriodo =$[" & mideChavePeriodo & "]"
		BuscaChaveSQL = BuscaChaveSQL & " AND CodPessoa = %" & CStr(mCodPessoa)
		
		'--------------------------------------------------
		'Definir e Executar a Consulta
		'--------------------------------------------------
		Dim rsBusca As ADODB.Recordset
		
		With oSQL
			If .CR_Traduz(BuscaChaveSQL, False) Then
				' The rows go into a local recordset, so mDset and the loaded field values are not
				' changed by a search.
				rsBusca = mCnx.Execute(.CR_SQLGerado, , 0)
			Else
				oErr.CR_ExibeErros(1019, .CR_MsgErro & vbCrLf & .CR_SQLGerado, 16, "Método: BuscaChave", 0)
				'%%VERSION (2.2)

				Exit Function
			End If
		End With
		
		
		'--------------------------------------------------
		'Verifica se o selecionado achou a chave
		'--------------------------------------------------
		If rsBusca.EOF Then
			' Only existence is recorded; the found row's other columns are not copied into the
			' fields, so every non-key field must be set before Salva writes them.
			mChaveExiste = False
			BuscaChave = False
		Else
			mChaveExiste = True
			BuscaChave = True
		End If
		
		' Set only after the query ran and mChaveExiste was updated; Salva reads both flags.
		mBuscaChave = True 'Seta Flag para busca por chave realizada
		
		'##ACHECKSUM ATENCAO!! ESSAS LINHAS FORAM INSERIDAS PELO COMPILADOR (NAO ALTERE!)
		'--------------------------------------------------
Sair:
		' Both the normal path and the error handler reach this point, so the local recordset
		' is closed and its reference dropped either way.
		FechaRecordset(rsBusca)
		rsBusca = Nothing
		Exit Function
		
TrataErro:
		oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Método: BuscaChave", 0)
			'##VERSION (3.0)
			
        mBuscaChave = False 'Retira Flag para Busca Chave
        BuscaChave = False
        Resume Sair

    End Function
	
	''' <summary>
	''' Writes the current field values as one row, choosing INSERT or UPDATE from pModo and the
	''' outcome of the last BuscaChave; any pModo other than 1 is handled as the update request.
	''' </summary>
	Public Sub Salva(pModo As Short)
		'%+------------------------------------------------------------------------+
		'%| pModo = 1 -> Modo Inclusão                                           | %
		'%|       = 2 -> Modo Alteração                                          | %
		'%+------------------------------------------------------------------------+
		'--------------------------------------------------
		'Variáveis locais
		'--------------------------------------------------
		Dim SalvaSQL As String
		'%-----------------------------------------------------------------------
		'Definir e Executar a Gravação
		
		On Error GoTo TrataErro
		
		'--------------------------------------------------
		'Verificar pré-condições para utilização do método
		'--------------------------------------------------
		If mBuscaChave = False Then
			' Error 1024 is shown when no BuscaChave has completed since the last failure; a
			' BuscaChave that stopped at its connection or BDClasse check also ends here.
			oErr.CR_ExibeErros(1024, "", 16, "Método: Salva", 1)
			'##VERSION (3.0)
			
			mRetorno = 2
			Exit Sub
		End If

        Dim bMODO As Short

        ' No row found with pModo 1 gives INSERT, and a row found with pModo 2 gives UPDATE; pModo
        ' 1 on an existing row shows error 15, and pModo 2 on a missing row shows error 45, both
        ' writing nothing and leaving Retorno at 2.
        If mChaveExiste = False Then
            If pModo = 1 Then
                bMODO = 1 'Inclusão
            Else
                oErr.CR_ExibeErros(45, "", 16, "Método: Salva", 0)
                '##VERSION (3.0)

                mRetorno = 2
                Exit Sub
            End If
        Else
            If pModo = 1 Then
                oErr.CR_ExibeErros(15, "", 16, "Método: Salva", 0)
                '##VERSION (3.0)

                mRetorno = 2
                Exit Sub
            Else
                bMODO = 0 'Alteração
            End If
        End If


' The error handler resumes at this label when oErr.CR_ExibeErros returns 4, so the statement is
' rebuilt from the current fields and executed again.
MontaSQL:
        If bMODO = 1 Then
			'--------------------------------------------------
			'Gravação INSERT
			'--------------------------------------------------
			SalvaSQL = "INSERT INTO ESO_S1200_REMUN_REC_PA("
			SalvaSQL = SalvaSQL & "DataGeracao,"
			SalvaSQL = SalvaSQL & "HoraGeracao,"
			SalvaSQL = SalvaSQL & "CodEmpresa,"
			SalvaSQL = SalvaSQL & "Competencia,"
			SalvaSQL = SalvaSQL & "cpfTrab,"
			SalvaSQL = SalvaSQL & "dtAcConv,"
			SalvaSQL = SalvaSQL & "tpAcConv,"
			SalvaSQL = SalvaSQL & "compAcConv,"
			SalvaSQL = SalvaSQL & "DtEfAcConv,"
			SalvaSQL = SalvaSQL & "dsc,"
			SalvaSQL = SalvaSQL & "remunSuc,"
			SalvaSQL = SalvaSQL & "ideRecPgto,"
			SalvaSQL = SalvaSQL & "vrRec,"
			SalvaSQL = SalvaSQL & "ideChavePeriodo,"
			SalvaSQL = SalvaSQL & "CodPessoa,"
			SalvaSQL = SalvaSQL & "matricula,"
			SalvaSQL = SalvaSQL & "ESTipoCategoria,"
			SalvaSQL = SalvaSQL & "ESTipoVinculo,"
			SalvaSQL = SalvaSQL & "codCateg,"
			SalvaSQL = SalvaSQL & "indSimples,"
			SalvaSQL = SalvaSQL & "grauExp,"
			SalvaSQL = SalvaSQL & "dtPgto,"
			SalvaSQL = SalvaSQL & "matrESocial)"
			SalvaSQL = SalvaSQL & " VALUES ("
			' Blank dates become NULL in the INSERT; the test is Trim against an empty string,
			' applied the same way to DataGeracao, dtAcConv, DtEfAcConv and dtPgto.
			If Trim(mDataGeracao) = "" Then
				SalvaSQL = SalvaSQL & "NULL,"
			Else
				SalvaSQL = SalvaSQL & "@" & mDataGeracao & ","
			End If
			SalvaSQL = SalvaSQL & "$[" & mHoraGeracao & "],"
			SalvaSQL = SalvaSQL & "$[" & mCodEmpresa & "],"
			SalvaSQL = SalvaSQL & "%" & CStr(mCompetencia) & ","
			SalvaSQL = SalvaSQL & "$[" & mcpfTrab & "],"
			If Trim(mdtAcConv) = "" Then
				SalvaSQL = SalvaSQL & "NULL,"
			Else
				SalvaSQL = SalvaSQL & "@" & mdtAcConv & ","
			End If
			SalvaSQL = SalvaSQL & "$[" & mtpAcConv & "],"
			SalvaSQL = SalvaSQL & "$[" & mcompAcConv & "],"
			If Trim(mDtEfAcConv) = "" Then
				SalvaSQL = SalvaSQL & "NULL,"
			Else
				SalvaSQL = SalvaSQL & "@" & mDtEfAcConv & ","
			End If
			SalvaSQL = SalvaSQL & "$[" & mdsc & "],"
			SalvaSQL = SalvaSQL & "$[" & mremunSuc & "],"
			SalvaSQL = SalvaSQL & "$[" & mideRecPgto & "],"
			' The Double passes through CStr, so its text follows the current culture's number
			' format before CR_Traduz receives it.
			SalvaSQL = SalvaSQL & "#" & CStr(mvrRec) & ","
			SalvaSQL = SalvaSQL & "$[" & mideChavePeriodo & "],"
			SalvaSQL = SalvaSQL & "%" & CStr(mCodPessoa) & ","
			SalvaSQL = SalvaSQL & "$[" & mmatricula & "],"
			SalvaSQL = SalvaSQL & "%" & CStr(mESTipoCategoria) & ","
			SalvaSQL = SalvaSQL & "%" & CStr(mESTipoVinculo) & ","
			SalvaSQL = SalvaSQL & "$[" & mcodCateg & "],"
			' indSimples and grauExp are always written as 0 on both INSERT and UPDATE; this class
			' has no field or property for either.
			SalvaSQL = SalvaSQL & "%0" & ","
			SalvaSQL = SalvaSQL & "%0" & ","
			If Trim(mdtPgto) = "" Then
				SalvaSQL = SalvaSQL & "NULL,"
			Else
				SalvaSQL = SalvaSQL & "@" & mdtPgto & ","
			End If
			SalvaSQL = SalvaSQL & "$[" & mMatrESocial & "])"
		Else
			'--------------------------------------------------
			'Gravação UPDATE
			'--------------------------------------------------
			SalvaSQL = "UPDATE ESO_S1200_REMUN_REC_PA SET "
			'##IGNORA1
			If Not VB6Methods.IsDate6(mdtAcConv) Then
				' In an UPDATE these two dates are tested with VB6Methods.IsDate6, so any text it
				' rejects, not only blank text, is stored as NULL; dtPgto below still uses the
				' blank test.
				SalvaSQL = SalvaSQL & "dtAcConv = NULL,"
				'%%VERSION (4.1)
			Else
				SalvaSQL = SalvaSQL & "dtAcConv = @" & mdtAcConv & ","
			End If
			
			SalvaSQL = SalvaSQL & "tpAcConv =$[" & mtpAcConv & "],"
			SalvaSQL = SalvaSQL & "compAcConv =$[" & mcompAcConv & "],"
			'##IGNORA1
			If Not VB6Methods.IsDate6(mDtEfAcConv) Then
				SalvaSQL = SalvaSQL & "DtEfAcConv = NULL,"
				'%%VERSION (4.1)
			Else
				SalvaSQL = SalvaSQL & "DtEfAcConv = @" & mDtEfAcConv & ","
			End If
			
			SalvaSQL = SalvaSQL & "dsc =$[" & mdsc & "],"
			SalvaSQL = SalvaSQL & "remunSuc =$[" & mremunSuc & "],"
			SalvaSQL = SalvaSQL & "ideRecPgto = $[" & mideRecPgto & "],"
			SalvaSQL = SalvaSQL & "vrRec = #" & CStr(mvrRec) & ","
			SalvaSQL = SalvaSQL & "matricula =$[" & mmatricula & "],"
			SalvaSQL = SalvaSQL & "ESTipoCategoria = %" & CStr(mESTipoCategoria) & ","
			SalvaSQL = SalvaSQL & "ESTipoVinculo = %" & CStr(mESTipoVinculo) & ","
			SalvaSQL = SalvaSQL & "codCateg =$[" & mcodCateg & "],"
			SalvaSQL = SalvaSQL & "indSimples = %0,"
			SalvaSQL = SalvaSQL & "grauExp = %0,"
			If Trim(mdtPgto) = "" Then
				SalvaSQL = SalvaSQL & "dtPgto = NULL,"
			Else
				SalvaSQL = SalvaSQL & "dtPgto = @" & mdtPgto & ","
			End If
			SalvaSQL = SalvaSQL & "matrESocial =$[" & mMatrESocial & "]"
			' The seven key columns appear only in the WHERE clause, so an UPDATE never changes
			' them; altering a key field makes the UPDATE target a different row, or none.
			SalvaSQL = SalvaSQL & " WHERE "
			SalvaSQL = SalvaSQL & " DataGeracao = @" & mDataGeracao
			SalvaSQL = SalvaSQL & " AND HoraGeracao =$[" & mHoraGeracao & "]"
			SalvaSQL = SalvaSQL & " AND CodEmpresa =$[" & mCodEmpresa & "]"
			SalvaSQL = SalvaSQL & " AND Competencia = %" & CStr(mCompetencia)
			SalvaSQL = SalvaSQL & " AND cpfTrab =$[" & mcpfTrab & "]"
			SalvaSQL = SalvaSQL & " AND ideChavePeriodo =$[" & mideChavePeriodo & "]"
			SalvaSQL = SalvaSQL & " AND CodPessoa = %" & CStr(mCodPessoa)
		End If
		
		With oSQL
			If .CR_Traduz(SalvaSQL, False) Then
				' The affected row count is not checked, so an UPDATE that matches no row still
				' ends with Retorno 0. mBuscaChave and mChaveExiste keep their values after the
				' write.
				mCnx.Execute(.CR_SQLGerado)
			Else
				oErr.CR_ExibeErros(1019, .CR_MsgErro & vbCrLf & .CR_SQLGerado, 16, "Método: Salva", 0)
				'%%VERSION (2.2)

				mRetorno = 2
				Exit Sub
			End If
		End With
		'###IGNORA2 SE HOUVER ALGUM CAMPO CHAVE NAO-AUTO-INCREMENTAL, INSIRA A CHAVE-MESTRE AQUI:
		'--------------------------------------------------
		'%+------------------------------------------------------------------------+
		
		mRetorno = 0 'OK
Sair:
		Exit Sub
			   
TrataErro:
        ' A return value of 4 from the error display resumes at MontaSQL; any other value ends the
        ' call with Retorno 2.
        If oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Método: Salva", 0) = 4 Then
            Resume MontaSQL
        End If

        mRetorno = 2 'ERRO
        Resume Sair

    End Sub

    ''' <summary>
    ''' Copies the current row of mDset into the fields, turning each Null column into an empty
    ''' string or 0; MontaSet and LeProximo call it only after checking that the recordset is not at
    ''' EOF.
    ''' </summary>
    Private Sub sMoveDados()
		On Error GoTo TrataErro
		'Verifica se o Recordset esta instanciado
		'--------------------------------------------------
		'TrataErro
		'--------------------------------------------------
		If mDset Is Nothing Then
			' The Nothing and EOF checks repeat the callers' checks, so a call in either state
			' ends with Retorno 1 instead of an error.
			mRetorno = 1
			Exit Sub
		End If
		
		If mDset.EOF Then
			mRetorno = 1
			Exit Sub
		End If
		
		If VB6VariantMethods.IsNull6(mDset.Fields("DataGeracao").Value) Then
			mDataGeracao = ""
		Else
			' Columns are read by name, one after another; an error on any of them jumps to
			' TrataErro, leaving the earlier fields loaded from this row and the later ones
			' holding their previous values.
			mDataGeracao = mDset.Fields("DataGeracao").Value
		End If
		If VB6VariantMethods.IsNull6(mDset.Fields("HoraGeracao").Value) Then
			mHoraGeracao = ""
		Else
			mHoraGeracao = mDset.Fields("HoraGeracao").Value
		End If
		If VB6VariantMethods.IsNull6(mDset.Fields("CodEmpresa").Value) Then
			mCodEmpresa = ""
		Else
			mCodEmpresa = mDset.Fields("CodEmpresa").Value
		End If
		If VB6VariantMethods.IsNull6(mDset.Fields("Competencia").Value) Then
			mCompetencia = 0
		Else
			mCompetencia = mDset.Fields("Competencia").Value
		End If
		If VB6VariantMethods.IsNull6(mDset.Fields("cpfTrab").Value) Then
			mcpfTrab = ""
		Else
			mcpfTrab = mDset.Fields("cpfTrab").Value
		End If
		If VB6VariantMethods.IsNull6(mDset.Fields("dtAcConv").Value) Then
			mdtAcConv = ""
		Else
			mdtAcConv = mDset.Fields("dtAcConv").Value
		End If
		If VB6VariantMethods.IsNull6(mDset.Fields("tpAcConv").Value) Then
			mtpAcConv = ""
		Else
			mtpAcConv = mDset.Fields("tpAcConv").Value
		End If
		If VB6VariantMethods.IsNull6(mDset.Fields("compAcConv").Value) Then
			mcompAcConv = ""
		Else
			mcompAcConv = mDset.Fields("compAcConv").Value
		End If
		If VB6VariantMethods.IsNull6(mDset.Fields("DtEfAcConv").Value) Then
			mDtEfAcConv = ""
		Else
			mDtEfAcConv = mDset.Fields("DtEfAcConv").Value
		End If
		If VB6VariantMethods.IsNull6(mDset.Fields("dsc").Value) Then
			mdsc = ""
		Else
			mdsc = mDset.Fields("dsc").Value
		End If
		If VB6VariantMethods.IsNull6(mDset.Fields("remunSuc").Value) Then
			mremunSuc = ""
		Else
			mremunSuc = mDset.Fields("remunSuc").Value
		End If
		If VB6VariantMethods.IsNull6(mDset.Fields("ideRecPgto").Value) Then
			mideRecPgto = ""
		Else
			mideRecPgto = mDset.Fields("ideRecPgto").Value
		End If
		If VB6VariantMethods.IsNull6(mDset.Fields("vrRec").Value) Then
			mvrRec = 0
		Else
			' The value is turned into text, passed through oLib.CR_fFormataValor and converted
			' back with CDbl; a Null column yields 0.
			mvrRec = CDbl(oLib.CR_fFormataValor(CStr(mDset.Fields("vrRec").Value)))
		End If
		If VB6VariantMethods.IsNull6(mDset.Fields("ideChavePeriodo").Value) Then
			mideChavePeriodo = ""
		Else
			mideChavePeriodo = mDset.Fields("ideChavePeriodo").Value
		End If
		If VB6VariantMethods.IsNull6(mDset.Fields("CodPessoa").Value) Then
			mCodPessoa = 0
		Else
			mCodPessoa = mDset.Fields("CodPessoa").Value
		End If
		If VB6VariantMethods.IsNull6(mDset.Fields("matricula").Value) Then
			mmatricula = ""
		Else
			mmatricula = mDset.Fields("matricula").Value
		End If
		If VB6VariantMethods.IsNull6(mDset.Fields("ESTipoCategoria").Value) Then
			mESTipoCategoria = 0
		Else
			mESTipoCategoria = mDset.Fields("ESTipoCategoria").Value
		End If
		If VB6VariantMethods.IsNull6(mDset.Fields("ESTipoVinculo").Value) Then
			mESTipoVinculo = 0
		Else
			mESTipoVinculo = mDset.Fields("ESTipoVinculo").Value
		End If
		If VB6VariantMethods.IsNull6(mDset.Fields("codCateg").Value) Then
			mcodCateg = ""
		Else
			mcodCateg = mDset.Fields("codCateg").Value
		End If
		If VB6VariantMethods.IsNull6(mDset.Fields("dtPgto").Value) Then
			' A Null dtPgto becomes an empty string, which Salva then writes back as NULL.
			mdtPgto = ""
		Else
			mdtPgto = mDset.Fields("dtPgto").Value
		End If
		If VB6VariantMethods.IsNull6(mDset.Fields("MatrESocial").Value) Then
			mMatrESocial = ""
		Else
			mMatrESocial = mDset.Fields("MatrESocial").Value
		End If
		
		' This 0 is the Retorno that MontaSet and LeProximo report for a successful read.
		mRetorno = 0
		Exit Sub
		'--------------------------------------------------
		
TrataErro:
        oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Método: MoveDados", 0)
        mRetorno = 2

    End Sub

    ''' <summary>
    ''' Deletes the row with the seven-column key held in the fields; it needs no prior BuscaChave
    ''' and does not check mCnx or BDClasse itself, so a missing connection is caught only by the
    ''' error handler.
    ''' </summary>
    Public Sub Exclui()
        On Error GoTo TrataErro

        '--------------------------------------------------
        'Variáveis locais
        '--------------------------------------------------
        Dim ExcluiSQL As String

        ExcluiSQL = "DELETE FROM ESO_S1200_REMUN_REC_PA"

        ExcluiSQL = ExcluiSQL & " WHERE "
		ExcluiSQL = ExcluiSQL & " DataGeracao = @" & mDataGeracao
		ExcluiSQL = ExcluiSQL & " AND HoraGeracao =$[" & mHoraGeracao & "]"
		ExcluiSQL = ExcluiSQL & " AND CodEmpresa =$[" & mCodEmpresa & "]"
		ExcluiSQL = ExcluiSQL & " AND Competencia = %" & CStr(mCompetencia)
		ExcluiSQL = ExcluiSQL & " AND cpfTrab =$[" & mcpfTrab & "]"
		ExcluiSQL = ExcluiSQL & " AND ideChavePeriodo =$[" & mideChavePeriodo & "]"
		ExcluiSQL = ExcluiSQL & " AND CodPessoa = %" & CStr(mCodPessoa)
		
		'--------------------------------------------------
		'Executar a SQL
		'--------------------------------------------------
		With oSQL
			If .CR_Traduz(ExcluiSQL, False) Then
				' The affected row count is not checked, so deleting a key that does not exist
				' still gives Retorno 0; mChaveExiste and mBuscaChave keep their earlier values.
				mCnx.Execute(.CR_SQLGerado)
			Else
				oErr.CR_ExibeErros(1019, .CR_MsgErro & vbCrLf & .CR_SQLGerado, 16, "Método: Exclui", 0)
				'%%VERSION (2.2)

				mRetorno = 2
				Exit Sub
			End If
		End With
		'--------------------------------------------------
		mRetorno = 0
		Exit Sub
		
TrataErro:
        oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Método: Exclui", 0)
        mRetorno = 2

    End Sub

    Public Sub LeProximo()
        ' A failed MoveNext is reported and gives Retorno 2, and sMoveDados reports its own
        ' errors.
        On Error Resume Next

        'Se nao esta instanciado o Recordset entao houve um erro anterior...
        '-------------------------------------------------------------------
        If mDset Is Nothing Then
            ' Reached when no MontaSet has created a recordset yet, or after Dispose has released
            ' it.
            mRetorno = 1
            Exit Sub
        End If

        '-------------------------------------------
        'Se o Recordset nao estiver instanciado ou
        'se ele estiver no EOF, houve erro anteriormente
        '-------------------------------------------
        mDset.MoveNext()
        If Err.Number <> 0 Then
            Call oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Método: LeProximo", 0)
            mRetorno = 2
            Exit Sub
        End If

        ' A typical loop calls MontaSet, handles the fields, and calls LeProximo while Retorno
        ' stays 0; Retorno 1 marks the end of the rows.
        If mDset.EOF Then
            mRetorno = 1
        Else
            sMoveDados()
        End If

    End Sub

    ''' <summary>
    ''' Left empty; New calls it, so a new object keeps every field at its declared default, with
    ''' mTipoBanco at -1 until BDClasse is set.
    ''' </summary>
    Private Sub Class_Initialize_VB6()
    End Sub
    
    
	''' <summary>
	''' The recordset is closed and the references are dropped. The connection is not closed here, so
	''' the caller stays in charge of the connection it assigned.
	''' </summary>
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

    ''' <summary>
    ''' A second Dispose runs the same cleanup again with mDset already Nothing, and the On Error
    ''' Resume Next in Class_Terminate_VB6 swallows any error this raises.
    ''' </summary>
    Public Sub Dispose() Implements System.IDisposable.Dispose
        Dispose(True)
        GC.SuppressFinalize(Me)
    End Sub

    Protected Overridable Sub Dispose(disposing As Boolean)
        ' The disposing flag is not consulted; the same cleanup runs whatever value is passed.
        Class_Terminate_VB6()
    End Sub

End Class
