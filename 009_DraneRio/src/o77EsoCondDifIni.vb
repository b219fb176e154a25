' Reads, writes and deletes rows of table ESO_COND_DIF_INICIO through an ADODB connection that the
' caller supplies, keeping one row's columns in private fields exposed as properties. A caller
' sets BDConexao and BDClasse, fills the key properties, and then calls one of three kinds of
' method: a read (MontaSet followed by LeProximo, or BuscaChave or BuscaChaveInteira), a write
' (Salva after a key lookup, or SalvaGeral) or a delete (Exclui or ExcluiVinc). Each statement is
' built as text with '@', '$[...]' and '%' markers, passed to CR77Lib.oSQL.CR_Traduz, and the
' resulting CR_SQLGerado is executed on the shared connection. Errors are caught and shown through
' CR77Lib.oErr.CR_ExibeErros instead of being raised. Most methods report their outcome in
' Retorno, while the two lookups return a Boolean. The recordset that MontaSet opens stays in the
' instance so LeProximo can walk it, and it is closed on Dispose.
Option Strict Off
Option Explicit On

Imports ADODB
Imports VBLibrary.VB6VariantMethods
Imports VBLibrary.VB6Methods

''' <summary>
''' Implements IDisposable so that Dispose, called directly or through a Using block, closes the
''' recordset that is kept open between MontaSet and the LeProximo calls.
''' </summary>
Friend Class o77EsoCondDifIni
	Implements System.IDisposable

    Const ctObj As String = "o77EsoCondDifIni"
    ''' <summary>
    ''' Set by BuscaChave and BuscaChaveInteira. Salva reads it to choose between an INSERT (key
    ''' absent) and an UPDATE (key present).
    ''' </summary>
    Private mChaveExiste As Boolean = False 'informa se a Chave existe no Banco de Dados.
    ''' <summary>
    ''' Salva refuses to run until this is True. Both lookups reset it to False at their start and
    ''' in their error handlers, so a failed or interrupted lookup blocks the next Salva.
    ''' </summary>
    Private mBuscaChave As Boolean = False  'Informa se Busca Chave foi executada
    ''' <summary>
    ''' Always refers to the caller's connection object once BDConexao is assigned. Only MontaSet
    ''' and the two lookups test it for Nothing. The other methods execute on it directly, so an
    ''' unset connection reaches their error handlers as a runtime error.
    ''' </summary>
    Private mCnx As ADODB.Connection = Nothing
    ''' <summary>
    ''' Holds the recordset opened by MontaSet so that LeProximo can advance it and sMoveDados can
    ''' copy from its current row. It is replaced on each MontaSet and closed in
    ''' Class_Terminate_VB6.
    ''' </summary>
    Private mDset As ADODB.Recordset = Nothing
    ''' <summary>
    ''' Outcome code set by most methods: 0 when the work completed, 1 when there is no row or the
    ''' end of the recordset was reached, 2 when any error was shown.
    ''' </summary>
    Private mRetorno As Short
    ''' <summary>
    ''' A Boolean field starts False, but assigning BDConexao sets it to True. If False is wanted,
    ''' assign TotalSet after the connection, or the connection assignment will overwrite it.
    ''' </summary>
    Private mTotalSet As Boolean
    Private mOrdemSet As Short
    ''' <summary>
    ''' -1 means that BDClasse has not been assigned. MontaSet, BuscaChave and BuscaChaveInteira
    ''' stop with an error while it is still -1. Any other value passes, because the shown code only
    ''' compares it with -1.
    ''' </summary>
    Private mTipoBanco As Short = -1
    ''' <summary>
    ''' Declared as Object so it can hold either a date from the database or "". sMoveDados stores
    ''' "" for a NULL column, and Salva's INSERT turns a value whose Trim is "" back into NULL.
    ''' </summary>
    Private mDataGeracao As Object
    Private mHoraGeracao As String = ""
    Private mCodEmpresa As String = ""
    Private mNroFilial As Short
    Private mcpfTrab As String = ""
    Private mnisTrab As String = ""
    Private mCodPessoa As Integer
    Private mchvIdentificacao As String = ""
    Private mmatricula As String = ""
    Private mESTipoCategoria As Short
    Private mESTipoVinculo As Short
    ''' <summary>
    ''' Like the other Object date fields, this holds a date or "". In the UPDATE branch of Salva,
    ''' any value that IsDate6 rejects is written as NULL.
    ''' </summary>
    Private mDtInicioIntervGeracao As Object
    Private mDtFinalIntervGeracao As Object
    Private mDtGeracao As Object
    Private mIndExportacao As String = ""
    Private mExportado As String = ""
    Private mEvento As String = ""
    Private mversao As String = ""
    Private midEvento As String = ""
    Private mindRetificacao As Short
    Private mnrRecibo As String = ""
    Private mtpAmb As Short
    Private mprocEmi As Short
    Private mindSegmento As Short
    Private mverProc As String = ""
    Private mtpInscricao As Short
    Private mnrInscricao As String = ""
    Private mnomeTrab As String = ""
    ''' <summary>
    ''' One of the key terms in every filter. It is concatenated after '@' exactly as stored, so its
    ''' text form is what CR_Traduz receives.
    ''' </summary>
    Private mdtIniCondicao As Object
    Private mCodGrupoRisco As Short
    Private mCodRisco As Short
    Private mDenominacaoRisco As String = ""
    Private mtpCondicao As Short
    Private mcodAgente As String = ""
    Private mintensidConcentracao As String = ""
    Private mtecMedicao As String = ""
    Private mutilizacaoEPC As Short
    Private mutilizacaoEPI As Short
    Private mChaveAlteracao As String = ""
    Private mmedProtecao As String = ""
    Private mcondFuncionamento As String = ""
    Private mprazoValidade As String = ""
    Private mperiodicTroca As String = ""
    Private mhigienizacao As String = ""
    ''' <summary>
    ''' medProtecao and the four text properties after it are the only columns that SalvaGeral
    ''' writes. Salva and sMoveDados also carry them along with the rest of the row.
    ''' </summary>
    Public Property medProtecao() As String
        Get
            medProtecao = mmedProtecao
        End Get
        Set(ByVal Value As String)
            mmedProtecao = Value
        End Set
    End Property
    Public Property condFuncionamento() As String
        Get
            condFuncionamento = mcondFuncionamento
        End Get
        Set(ByVal Value As String)
            mcondFuncionamento = Value
        End Set
    End Property
    Public Property prazoValidade() As String
        Get
            prazoValidade = mprazoValidade
        End Get
        Set(ByVal Value As String)
            mprazoValidade = Value
        End Set
    End Property
    Public Property periodicTroca() As String
        Get
            periodicTroca = mperiodicTroca
        End Get
        Set(ByVal Value As String)
            mperiodicTroca = Value
        End Set
    End Property
    Public Property higienizacao() As String
        Get
            higienizacao = mhigienizacao
        End Get
        Set(ByVal Value As String)
            mhigienizacao = Value
        End Set
    End Property
    ''' <summary>
    ''' DataGeracao and HoraGeracao together select one generation run. MontaSet, BuscaChaveInteira,
    ''' the UPDATE in Salva, SalvaGeral and Exclui filter on them, while BuscaChave and ExcluiVinc
    ''' ignore them.
    ''' </summary>
    Public Property DataGeracao() As Object
        Get
            DataGeracao = mDataGeracao
        End Get
        Set(ByVal Value As Object)
            mDataGeracao = Value
        End Set
    End Property
    Public Property HoraGeracao() As String
        Get
            HoraGeracao = mHoraGeracao
        End Get
        Set(ByVal Value As String)
            mHoraGeracao = Value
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
    ''' <summary>
    ''' Exclui treats 0 in this field as "all filiais" and drops every key term from NroFilial
    ''' onward. sMoveDados also stores 0 here when the column is NULL.
    ''' </summary>
    Public Property NroFilial() As Short
        Get
            NroFilial = mNroFilial
        End Get
        Set(ByVal Value As Short)
            mNroFilial = Value
        End Set
    End Property
    Public Property cpfTrab() As String
        Get
            cpfTrab = mcpfTrab
        End Get
        Set(ByVal Value As String)
            mcpfTrab = Value
        End Set
    End Property
    Public Property nisTrab() As String
        Get
            nisTrab = mnisTrab
        End Get
        Set(ByVal Value As String)
            mnisTrab = Value
        End Set
    End Property
    Public Property CodPessoa() As Integer
        Get
            CodPessoa = mCodPessoa
        End Get
        Set(ByVal Value As Integer)
            mCodPessoa = Value
        End Set
    End Property
    Public Property chvIdentificacao() As String
        Get
            chvIdentificacao = mchvIdentificacao
        End Get
        Set(ByVal Value As String)
            mchvIdentificacao = Value
        End Set
    End Property
    Public Property matricula() As String
        Get
            matricula = mmatricula
        End Get
        Set(ByVal Value As String)
            mmatricula = Value
        End Set
    End Property
    Public Property ESTipoCategoria() As Short
        Get
            ESTipoCategoria = mESTipoCategoria
        End Get
        Set(ByVal Value As Short)
            mESTipoCategoria = Value
        End Set
    End Property
    Public Property ESTipoVinculo() As Short
        Get
            ESTipoVinculo = mESTipoVinculo
        End Get
        Set(ByVal Value As Short)
            mESTipoVinculo = Value
        End Set
    End Property
    Public Property DtInicioIntervGeracao() As Object
        Get
            DtInicioIntervGeracao = mDtInicioIntervGeracao
        End Get
        Set(ByVal Value As Object)
            mDtInicioIntervGeracao = Value
        End Set
    End Property
    Public Property DtFinalIntervGeracao() As Object
        Get
            DtFinalIntervGeracao = mDtFinalIntervGeracao
        End Get
        Set(ByVal Value As Object)
            mDtFinalIntervGeracao = Value
        End Set
    End Property
    Public Property DtGeracao() As Object
        Get
            DtGeracao = mDtGeracao
        End Get
        Set(ByVal Value As Object)
            mDtGeracao = Value
        End Set
    End Property
    Public Property IndExportacao() As String
        Get
            IndExportacao = mIndExportacao
        End Get
        Set(ByVal Value As String)
            mIndExportacao = Value
        End Set
    End Property
    ''' <summary>
    ''' BuscaChave overwrites this field with the stored value, or "" when the column is NULL or no
    ''' row exists. A value that must be saved has to be assigned after the lookup, not before.
    ''' </summary>
    Public Property Exportado() As String
        Get
            Exportado = mExportado
        End Get
        Set(ByVal Value As String)
            mExportado = Value
        End Set
    End Property
    Public Property Evento() As String
        Get
            Evento = mEvento
        End Get
        Set(ByVal Value As String)
            mEvento = Value
        End Set
    End Property
    Public Property versao() As String
        Get
            versao = mversao
        End Get
        Set(ByVal Value As String)
            mversao = Value
        End Set
    End Property
    Public Property idEvento() As String
        Get
            idEvento = midEvento
        End Get
        Set(ByVal Value As String)
            midEvento = Value
        End Set
    End Property
    Public Property indRetificacao() As Short
        Get
            indRetificacao = mindRetificacao
        End Get
        Set(ByVal Value As Short)
            mindRetificacao = Value
        End Set
    End Property
    Public Property nrRecibo() As String
        Get
            nrRecibo = mnrRecibo
        End Get
        Set(ByVal Value As String)
            mnrRecibo = Value
        End Set
    End Property
    Public Property tpAmb() As Short
        Get
            tpAmb = mtpAmb
        End Get
        Set(ByVal Value As Short)
            mtpAmb = Value
        End Set
    End Property
    Public Property procEmi() As Short
        Get
            procEmi = mprocEmi
        End Get
        Set(ByVal Value As Short)
            mprocEmi = Value
        End Set
    End Property
    Public Property indSegmento() As Short
        Get
            indSegmento = mindSegmento
        End Get
        Set(ByVal Value As Short)
            mindSegmento = Value
        End Set
    End Property
    Public Property verProc() As String
        Get
            verProc = mverProc
        End Get
        Set(ByVal Value As String)
            mverProc = Value
        End Set
    End Property
    Public Property tpInscricao() As Short
        Get
            tpInscricao = mtpInscricao
        End Get
        Set(ByVal Value As Short)
            mtpInscricao = Value
        End Set
    End Property
    Public Property nrInscricao() As String
        Get
            nrInscricao = mnrInscricao
        End Get
        Set(ByVal Value As String)
            mnrInscricao = Value
        End Set
    End Property
    Public Property nomeTrab() As String
        Get
            nomeTrab = mnomeTrab
        End Get
        Set(ByVal Value As String)
            mnomeTrab = Value
        End Set
    End Property
    Public Property dtIniCondicao() As Object
        Get
            dtIniCondicao = mdtIniCondicao
        End Get
        Set(ByVal Value As Object)
            mdtIniCondicao = Value
        End Set
    End Property
    ''' <summary>
    ''' CodGrupoRisco and CodRisco are the last two key terms. SalvaGeral leaves them out of its
    ''' WHERE clause, so it does not tell apart rows that differ only in these two values.
    ''' </summary>
    Public Property CodGrupoRisco() As Short
        Get
            CodGrupoRisco = mCodGrupoRisco
        End Get
        Set(ByVal Value As Short)
            mCodGrupoRisco = Value
        End Set
    End Property
    Public Property CodRisco() As Short
        Get
            CodRisco = mCodRisco
        End Get
        Set(ByVal Value As Short)
            mCodRisco = Value
        End Set
    End Property
    Public Property DenominacaoRisco() As String
        Get
            DenominacaoRisco = mDenominacaoRisco
        End Get
        Set(ByVal Value As String)
            mDenominacaoRisco = Value
        End Set
    End Property
    Public Property tpCondicao() As Short
        Get
            tpCondicao = mtpCondicao
        End Get
        Set(ByVal Value As Short)
            mtpCondicao = Value
        End Set
    End Property
    Public Property CodAgente() As String
        Get
            CodAgente = mcodAgente
        End Get
        Set(ByVal Value As String)
            mcodAgente = Value
        End Set
    End Property
    Public Property intensidConcentracao() As String
        Get
            intensidConcentracao = mintensidConcentracao
        End Get
        Set(ByVal Value As String)
            mintensidConcentracao = Value
        End Set
    End Property
    Public Property tecMedicao() As String
        Get
            tecMedicao = mtecMedicao
        End Get
        Set(ByVal Value As String)
            mtecMedicao = Value
        End Set
    End Property
    Public Property utilizacaoEPC() As Short
        Get
            utilizacaoEPC = mutilizacaoEPC
        End Get
        Set(ByVal Value As Short)
            mutilizacaoEPC = Value
        End Set
    End Property
    Public Property utilizacaoEPI() As Short
        Get
            utilizacaoEPI = mutilizacaoEPI
        End Get
        Set(ByVal Value As Short)
            mutilizacaoEPI = Value
        End Set
    End Property
    Public Property ChaveAlteracao() As String
        Get
            ChaveAlteracao = mChaveAlteracao
        End Get
        Set(ByVal Value As String)
            mChaveAlteracao = Value
        End Set
    End Property
    ''' <summary>
    ''' The Get returns the same connection object that was assigned, with no copy made, so closing
    ''' it elsewhere affects this instance too.
    ''' </summary>
    Public Property BDConexao() As Connection

        'Seta a conexão com o banco de dados

        Get
            BDConexao = mCnx
        End Get
        Set(ByVal Value As ADODB.Connection)
            ' The new Connection created here is replaced on the next line by Value, so mCnx ends
            ' up referring to the caller's connection.
            mCnx = New ADODB.Connection
            mCnx = Value
            ' This resets TotalSet to True on every assignment, which is why the order of
            ' assigning BDConexao and TotalSet matters.
            mTotalSet = True
        End Set
    End Property
    ''' <summary>
    ''' Read it after MontaSet, LeProximo, Salva, SalvaGeral, Exclui or ExcluiVinc. The two lookups
    ''' do not change it, so after them it still holds the previous method's result.
    ''' </summary>
    Public ReadOnly Property Retorno() As Short
        Get

            'Retorna o estado da última função chamada.

            Retorno = mRetorno

        End Get
    End Property
    ''' <summary>
    ''' Among the shown methods, only MontaSet reads mTotalSet. True lists all rows of the
    ''' generation, company and filial in order, while False narrows the query to the single row
    ''' matching the full key. BuscaChave does not consult it.
    ''' </summary>
    Public WriteOnly Property TotalSet() As Boolean

        'Caso TotalSet = True, monta o Recordset com todos
        'os campos da tabela, caso contrário, será montado o Recordset
        'apenas com a chave primária. Esta propriedade só é válida para
        'SELECT's (métodos Monta, MontaSet e BuscaChave).
        'O default é TotalSet = True.
        'Usada quando não se deseja trazer dados desnecessários. Por exemplo,
        'ao se trazer alguns registros de uma tabela, é preparado um loop
        'para trazer outros registros de outra tabela para cada registro
        'trazido. Nessa hora, tendo chamado o MontaSet, por exemplo, pode-se
        'setar TotalSet = False, pois os campos trazidos serão apenas
        'irrelevantes. Importante: o DEFAULT é TotalSet = True

        Set(ByVal Value As Boolean)
            mTotalSet = Value
        End Set
    End Property
    ''' <summary>
    ''' Only the value -1 is rejected in the shown code. The stored value is not otherwise read
    ''' here.
    ''' </summary>
    Public WriteOnly Property BDClasse() As Short

        'Preenchimento OBRIGATÓRIO. Retirar de tabela.tipo
        'Informa o tipo da conexão de banco de dados
        'É usado como referência em todas as funções CRAud.

        Set(ByVal Value As Short)
            mTipoBanco = Value
        End Set
    End Property
    Public WriteOnly Property OrdemSet() As Short

        ' Define a ordenação do recordset  (Propriedade WriteOnly)
        '   Uso futuro em NewSeq = 0   - Seq desativada
        '   Uso futuro em NewSeq = 1   - Seq ativa


        Set(ByVal Value As Short)
            mOrdemSet = Value
        End Set
    End Property
    ''' <summary>
    ''' Opens the list of rows for the current key values and loads the first row into the fields.
    ''' Callers then use LeProximo until Retorno becomes 1. A typical loop is MontaSet, then Do
    ''' While Retorno = 0, then work on the properties, then LeProximo.
    ''' </summary>
    Public Sub MontaSet()

        On Error GoTo LeanMontaSetErr

        Dim wSQL As String = ""

        ' Both guards exit with Retorno 2 before any query is built. This leaves mDset and all
        ' fields as they were.
        If mCnx Is Nothing Then
            CR77Lib.oErr.CR_ExibeErros(1002, "", 16, "Método: MontaSet", 1)
            mRetorno = 2
            Exit Sub
        End If

        If mTipoBanco = -1 Then
            CR77Lib.oErr.CR_ExibeErros(1020, "", 16, "Método: MontaSet", 1)
            mRetorno = 2
            Exit Sub
        End If

        ' The reference to the earlier recordset is dropped before the new one is opened, so a
        ' cursor from a previous MontaSet can no longer be advanced by LeProximo.
        mDset = Nothing
        mDset = New ADODB.Recordset

        ' Example with TotalSet True and NroFilial 3: the text ends in "AND NroFilial = %3 Order
        ' By ...", with '@' before the dates, '$[...]' around strings and '%' before numbers,
        ' ready for CR_Traduz.
        wSQL = "SELECT * FROM ESO_COND_DIF_INICIO"
        wSQL = wSQL & " WHERE "
        wSQL = wSQL & " DataGeracao = @" & mDataGeracao
        wSQL = wSQL & " AND HoraGeracao =$[" & mHoraGeracao & "]"
        wSQL = wSQL & " AND CodEmpresa =$[" & mCodEmpresa & "]"
        wSQL = wSQL & " AND NroFilial = %" & mNroFilial
        ' With TotalSet False, the four remaining key terms are added and the ORDER BY is omitted,
        ' so at most the row with that exact key is returned.
        If Not mTotalSet Then
            wSQL = wSQL & " AND chvIdentificacao =$[" & mchvIdentificacao & "]"
            wSQL = wSQL & " AND dtIniCondicao = @" & mdtIniCondicao
            wSQL = wSQL & " AND CodGrupoRisco = %" & mCodGrupoRisco
            wSQL = wSQL & " AND CodRisco = %" & mCodRisco
        Else
            ' Rows come back grouped by filial, then by nomeTrab, start date, risk group and risk.
            ' ASC is written only on CodRisco, and the other columns use the SQL default, which is
            ' also ascending.
            wSQL = wSQL & " Order By NroFilial, nomeTrab, dtIniCondicao,CodGrupoRisco,CodRisco ASC"
        End If

        With CR77Lib.oSQL
            ' When translation fails, the message shows both CR_MsgErro and the generated SQL, and
            ' the method stops with Retorno 2 before anything is executed.
            If Not .CR_Traduz(wSQL, False) Then
                CR77Lib.oErr.CR_ExibeErros(1019, .CR_MsgErro & Chr(13) & Chr(10) & .CR_SQLGerado, 16, "Método: MontaSet", 0)
                mRetorno = 2
                Exit Sub
            End If
            mDset = mCnx.Execute(.CR_SQLGerado, , 0)
        End With

        ' An empty result sets Retorno 1 and leaves every field with its previous value, because
        ' sMoveDados is not called.
        If mDset.EOF Then
            mRetorno = 1
            Exit Sub
        End If

        ' sMoveDados copies the first row and sets Retorno 0, so a successful MontaSet ends with
        ' Retorno 0 from that call.
        Call sMoveDados()     ' Move os dados

        Exit Sub

' Any runtime error, such as a failed Execute, is shown and gives Retorno 2. mDset may then hold
' the new recordset or the one opened just before the failure.
LeanMontaSetErr:
        CR77Lib.oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Método: MontaSet", 0)
        mRetorno = 2
    End Sub
    ''' <summary>
    ''' Checks whether a row exists for the six terms from CodEmpresa to CodRisco, ignoring
    ''' DataGeracao and HoraGeracao, so a row from any generation run counts. It returns the result,
    ''' records it for Salva, and loads only Exportado from the row it finds. Retorno is not
    ''' changed.
    ''' </summary>
    Public Function BuscaChave() As Boolean

        On Error GoTo LeanBuscaChaveErr

        Dim wSQL As String = ""
        Dim rsTemp As ADODB.Recordset

        ' The flags are cleared before the guards, so an early exit leaves Salva blocked and the
        ' function returns False.
        mBuscaChave = False
        BuscaChave = False

        If mCnx Is Nothing Then
            CR77Lib.oErr.CR_ExibeErros(1002, "", 16, "Método: BuscaChave", 1)
            Exit Function
        End If

        If mTipoBanco = -1 Then
            CR77Lib.oErr.CR_ExibeErros(1020, "", 16, "Método: BuscaChave", 1)
            Exit Function
        End If

        ' Cleared in advance so that, when no row is found, Exportado ends up as "".
        mExportado = ""

        wSQL = "SELECT * FROM ESO_COND_DIF_INICIO"
        wSQL = wSQL & " WHERE "
        wSQL = wSQL & " CodEmpresa =$[" & mCodEmpresa & "]"
        wSQL = wSQL & " AND NroFilial = %" & mNroFilial
        wSQL = wSQL & " AND chvIdentificacao =$[" & mchvIdentificacao & "]"
        wSQL = wSQL & " AND dtIniCondicao = @" & mdtIniCondicao
        wSQL = wSQL & " AND CodGrupoRisco = %" & mCodGrupoRisco
        wSQL = wSQL & " AND CodRisco = %" & mCodRisco

        With CR77Lib.oSQL
            If Not .CR_Traduz(wSQL, False) Then
                CR77Lib.oErr.CR_ExibeErros(1019, .CR_MsgErro & Chr(13) & Chr(10) & .CR_SQLGerado, 16, "Método: BuscaChave", 0)
                ' A translation failure jumps to the shared cleanup with mBuscaChave still False
                ' and the result False.
                GoTo LeanBuscaChaveErr2
            End If
            rsTemp = mCnx.Execute(.CR_SQLGerado, , 0)
        End With

        If rsTemp.EOF Then
            mChaveExiste = False
            BuscaChave = False
        Else
            mChaveExiste = True
            BuscaChave = True
            ' When several generations match, Exportado is taken from whichever row the query
            ' returns first.
            If IsNull6(rsTemp.Fields("Exportado").Value) Then
                mExportado = ""
            Else
                mExportado = rsTemp.Fields("Exportado").Value
            End If
        End If

        ' This is reached only after the query has run, whether or not a row was found. Both
        ' outcomes allow Salva to proceed.
        mBuscaChave = True

' Cleanup shared by the normal path, the translation failure and the error handler. It closes and
' releases the temporary recordset.
LeanBuscaChaveErr2:
        FechaRecordset(rsTemp)
        rsTemp = Nothing
        Exit Function

LeanBuscaChaveErr:
        CR77Lib.oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Método: BuscaChave", 0)
        mBuscaChave = False
        BuscaChave = False
        ' Resume clears the error state and jumps to the cleanup, so the recordset is released
        ' even after a failure.
        Resume LeanBuscaChaveErr2
    End Function
    ''' <summary>
    ''' Same existence check as BuscaChave, but with the full eight-term key, including DataGeracao
    ''' and HoraGeracao, so only a row of this generation run counts. It sets the flags that Salva
    ''' reads but neither clears nor loads Exportado. Its error messages carry the BuscaChave label.
    ''' </summary>
    Public Function BuscaChaveInteira() As Boolean

        On Error GoTo LeanBuscaChaveErr

        Dim wSQL As String = ""
        Dim rsTemp As ADODB.Recordset

        ' Clearing first means that any early exit leaves Salva refusing to run until a lookup
        ' completes.
        mBuscaChave = False
        BuscaChaveInteira = False

        If mCnx Is Nothing Then
            CR77Lib.oErr.CR_ExibeErros(1002, "", 16, "Método: BuscaChave", 1)
            Exit Function
        End If

        If mTipoBanco = -1 Then
            CR77Lib.oErr.CR_ExibeErros(1020, "", 16, "Método: BuscaChave", 1)
            Exit Function
        End If

        wSQL = "SELECT * FROM ESO_COND_DIF_INICIO"
        wSQL = wSQL & " WHERE "
        wSQL = wSQL & " DataGeracao = @" & mDataGeracao
        wSQL = wSQL & " AND HoraGeracao =$[" & mHoraGeracao & "]"
        wSQL = wSQL & " AND CodEmpresa =$[" & mCodEmpresa & "]"
        wSQL = wSQL & " AND NroFilial = %" & mNroFilial
        wSQL = wSQL & " AND chvIdentificacao =$[" & mchvIdentificacao & "]"
        wSQL = wSQL & " AND dtIniCondicao = @" & mdtIniCondicao
        wSQL = wSQL & " AND CodGrupoRisco = %" & mCodGrupoRisco
        wSQL = wSQL & " AND CodRisco = %" & mCodRisco

        With CR77Lib.oSQL
            If Not .CR_Traduz(wSQL, False) Then
                CR77Lib.oErr.CR_ExibeErros(1019, .CR_MsgErro & Chr(13) & Chr(10) & .CR_SQLGerado, 16, "Método: BuscaChave", 0)
                GoTo LeanBuscaChaveErr2
            End If
            rsTemp = mCnx.Execute(.CR_SQLGerado, , 0)
        End With

        If rsTemp.EOF Then
            mChaveExiste = False
            BuscaChaveInteira = False
        Else
            mChaveExiste = True
            BuscaChaveInteira = True
        End If

        ' Set after the query, whether or not a row was found, so Salva can then choose INSERT or
        ' UPDATE.
        mBuscaChave = True

LeanBuscaChaveErr2:
        ' Releases the reference to the temporary recordset on all paths, including after the
        ' error handler resumes here.
        rsTemp = Nothing
        Exit Function

LeanBuscaChaveErr:
        CR77Lib.oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Método: BuscaChave", 0)
        mBuscaChave = False
        BuscaChaveInteira = False
        Resume LeanBuscaChaveErr2
    End Function
    ''' <summary>
    ''' pModo 1 asks for an insert and any other value asks for an update. The request must match
    ''' the last lookup: key absent with 1 inserts, key present with another value updates, and the
    ''' two mismatches are shown as errors with Retorno 2. Example: after BuscaChave returned True,
    ''' Salva(2) updates the row and Salva(1) is refused.
    ''' </summary>
    Public Sub Salva(ByVal pModo As Short)

        On Error GoTo LeanSalvaErr

        Dim wOperacao As Short
        Dim wSQL As String = ""

        ' Without a completed lookup, mChaveExiste could be stale from another key, so the method
        ' stops here.
        If Not mBuscaChave Then
            CR77Lib.oErr.CR_ExibeErros(1024, "", 16, "Método: Salva", 1)
            mRetorno = 2
            Exit Sub
        End If

        If Not mChaveExiste Then
            If pModo = 1 Then
                wOperacao = 1
            Else
                CR77Lib.oErr.CR_ExibeErros(45, "", 16, "Método: Salva", 0)
                mRetorno = 2
                Exit Sub
            End If
        Else
            If pModo <> 1 Then
                wOperacao = 0
            Else
                CR77Lib.oErr.CR_ExibeErros(15, "", 16, "Método: Salva", 0)
                mRetorno = 2
                Exit Sub
            End If
        End If

' Target of Resume from the error handler. When CR_ExibeErros returns 4, the whole statement is
' rebuilt from the current fields and executed again.
LeanSalvaExecuta:
        If wOperacao = 1 Then
            ' The column list and the VALUES list must stay in the same order and have the same
            ' count. Each column added here needs a matching value below.
            wSQL = "INSERT INTO ESO_COND_DIF_INICIO("
            wSQL = wSQL & "DataGeracao,"
            wSQL = wSQL & "HoraGeracao,"
            wSQL = wSQL & "CodEmpresa,"
            wSQL = wSQL & "NroFilial,"
            wSQL = wSQL & "cpfTrab,"
            wSQL = wSQL & "nisTrab,"
            wSQL = wSQL & "CodPessoa,"
            wSQL = wSQL & "chvIdentificacao,"
            wSQL = wSQL & "matricula,"
            wSQL = wSQL & "ESTipoCategoria,"
            wSQL = wSQL & "ESTipoVinculo,"
            wSQL = wSQL & "DtInicioIntervGeracao,"
            wSQL = wSQL & "DtFinalIntervGeracao,"
            wSQL = wSQL & "DtGeracao,"
            wSQL = wSQL & "IndExportacao,"
            wSQL = wSQL & "Exportado,"
            wSQL = wSQL & "Evento,"
            wSQL = wSQL & "versao,"
            wSQL = wSQL & "idEvento,"
            wSQL = wSQL & "indRetificacao,"
            wSQL = wSQL & "nrRecibo,"
            wSQL = wSQL & "tpAmb,"
            wSQL = wSQL & "procEmi,"
            wSQL = wSQL & "indSegmento,"
            wSQL = wSQL & "verProc,"
            wSQL = wSQL & "tpInscricao,"
            wSQL = wSQL & "nrInscricao,"
            wSQL = wSQL & "nomeTrab,"
            wSQL = wSQL & "dtIniCondicao,"
            wSQL = wSQL & "CodGrupoRisco,"
            wSQL = wSQL & "CodRisco,"
            wSQL = wSQL & "DenominacaoRisco,"
            wSQL = wSQL & "tpCondicao,"
            wSQL = wSQL & "codAgente,"
            wSQL = wSQL & "intensidConcentracao,"
            wSQL = wSQL & "tecMedicao,"
            wSQL = wSQL & "utilizacaoEPC,"
            wSQL = wSQL & "utilizacaoEPI,"
            wSQL = wSQL & "medProtecao,"
            wSQL = wSQL & "condFuncionamento,"
            wSQL = wSQL & "prazoValidade,"
            wSQL = wSQL & "periodicTroca,"
            wSQL = wSQL & "higienizacao,"
            wSQL = wSQL & "ChaveAlteracao)"
            wSQL = wSQL & " VALUES ("
            ' An empty or blank date is written as the SQL keyword NULL. Anything else goes after
            ' '@', exactly as stored.
            If Trim(mDataGeracao) = "" Then
                wSQL = wSQL & "NULL,"
            Else
                wSQL = wSQL & "@" & mDataGeracao & ","
            End If
            ' String fields are wrapped in '$[' and ']', and numeric fields are prefixed with '%'.
            ' CR_Traduz turns these markers into the final SQL.
            wSQL = wSQL & "$[" & mHoraGeracao & "],"
            wSQL = wSQL & "$[" & mCodEmpresa & "],"
            wSQL = wSQL & "%" & mNroFilial & ","
            wSQL = wSQL & "$[" & mcpfTrab & "],"
            wSQL = wSQL & "$[" & mnisTrab & "],"
            wSQL = wSQL & "%" & mCodPessoa & ","
            wSQL = wSQL & "$[" & mchvIdentificacao & "],"
            wSQL = wSQL & "$[" & mmatricula & "],"
            wSQL = wSQL & "%" & mESTipoCategoria & ","
            wSQL = wSQL & "%" & mESTipoVinculo & ","
            If Trim(mDtInicioIntervGeracao) = "" Then
                wSQL = wSQL & "NULL,"
            Else
                wSQL = wSQL & "@" & mDtInicioIntervGeracao & ","
            End If
            If Trim(mDtFinalIntervGeracao) = "" Then
                wSQL = wSQL & "NULL,"
            Else
                wSQL = wSQL & "@" & mDtFinalIntervGeracao & ","
            End If
            If Trim(mDtGeracao) = "" Then
                wSQL = wSQL & "NULL,"
            Else
                wSQL = wSQL & "@" & mDtGeracao & ","
            End If
            wSQL = wSQL & "$[" & mIndExportacao & "],"
            wSQL = wSQL & "$[" & mExportado & "],"
            wSQL = wSQL & "$[" & mEvento & "],"
            wSQL = wSQL & "$[" & mversao & "],"
            wSQL = wSQL & "$[" & midEvento & "],"
            wSQL = wSQL & "%" & mindRetificacao & ","
            wSQL = wSQL & "$[" & mnrRecibo & "],"
            wSQL = wSQL & "%" & mtpAmb & ","
            wSQL = wSQL & "%" & mprocEmi & ","
            wSQL = wSQL & "%" & mindSegmento & ","
            wSQL = wSQL & "$[" & mverProc & "],"
            wSQL = wSQL & "%" & mtpInscricao & ","
            wSQL = wSQL & "$[" & mnrInscricao & "],"
            wSQL = wSQL & "$[" & mnomeTrab & "],"
            If Trim(mdtIniCondicao) = "" Then
                wSQL = wSQL & "NULL,"
            Else
                wSQL = wSQL & "@" & mdtIniCondicao & ","
            End If
            wSQL = wSQL & "%" & mCodGrupoRisco & ","
            wSQL = wSQL & "%" & mCodRisco & ","
            wSQL = wSQL & "$[" & mDenominacaoRisco & "],"
            wSQL = wSQL & "%" & mtpCondicao & ","
            wSQL = wSQL & "$[" & mcodAgente & "],"
            wSQL = wSQL & "$[" & mintensidConcentracao & "],"
            wSQL = wSQL & "$[" & mtecMedicao & "],"
            wSQL = wSQL & "%" & mutilizacaoEPC & ","
            wSQL = wSQL & "%" & mutilizacaoEPI & ","
            wSQL = wSQL & "$[" & mmedProtecao & "],"
            wSQL = wSQL & "$[" & mcondFuncionamento & "],"
            wSQL = wSQL & "$[" & mprazoValidade & "],"
            wSQL = wSQL & "$[" & mperiodicTroca & "],"
            wSQL = wSQL & "$[" & mhigienizacao & "],"
            ' The last value closes the VALUES parenthesis instead of adding a comma.
            wSQL = wSQL & "$[" & mChaveAlteracao & "])"
        Else
            ' Key columns appear only in the WHERE clause, so an UPDATE never changes them. Moving
            ' a row to another key requires Exclui followed by an insert.
            wSQL = "UPDATE ESO_COND_DIF_INICIO SET "
            wSQL = wSQL & "cpfTrab =$[" & mcpfTrab & "],"
            wSQL = wSQL & "nisTrab =$[" & mnisTrab & "],"
            wSQL = wSQL & "CodPessoa = %" & mCodPessoa & ","
            wSQL = wSQL & "matricula =$[" & mmatricula & "],"
            wSQL = wSQL & "ESTipoCategoria = %" & mESTipoCategoria & ","
            wSQL = wSQL & "ESTipoVinculo = %" & mESTipoVinculo & ","
            ' Here IsDate6 decides: any value it does not accept as a date, including "", writes
            ' NULL. The INSERT branch instead tests only for a blank Trim.
            If Not IsDate6(mDtInicioIntervGeracao) Then
                wSQL = wSQL & "DtInicioIntervGeracao = NULL,"
            Else
                wSQL = wSQL & "DtInicioIntervGeracao = @" & mDtInicioIntervGeracao & ","
            End If
            If Not IsDate6(mDtFinalIntervGeracao) Then
                wSQL = wSQL & "DtFinalIntervGeracao = NULL,"
            Else
                wSQL = wSQL & "DtFinalIntervGeracao = @" & mDtFinalIntervGeracao & ","
            End If
            If Not IsDate6(mDtGeracao) Then
                wSQL = wSQL & "DtGeracao = NULL,"
            Else
                wSQL = wSQL & "DtGeracao = @" & mDtGeracao & ","
            End If
            wSQL = wSQL & "IndExportacao =$[" & mIndExportacao & "],"
            wSQL = wSQL & "Exportado =$[" & mExportado & "],"
            wSQL = wSQL & "Evento =$[" & mEvento & "],"
            wSQL = wSQL & "versao =$[" & mversao & "],"
            wSQL = wSQL & "idEvento =$[" & midEvento & "],"
            wSQL = wSQL & "indRetificacao = %" & mindRetificacao & ","
            wSQL = wSQL & "nrRecibo =$[" & mnrRecibo & "],"
            wSQL = wSQL & "tpAmb = %" & mtpAmb & ","
            wSQL = wSQL & "procEmi = %" & mprocEmi & ","
            wSQL = wSQL & "indSegmento = %" & mindSegmento & ","
            wSQL = wSQL & "verProc =$[" & mverProc & "],"
            wSQL = wSQL & "tpInscricao = %" & mtpInscricao & ","
            wSQL = wSQL & "nrInscricao =$[" & mnrInscricao & "],"
            wSQL = wSQL & "nomeTrab =$[" & mnomeTrab & "],"
            wSQL = wSQL & "DenominacaoRisco =$[" & mDenominacaoRisco & "],"
            wSQL = wSQL & "tpCondicao = %" & mtpCondicao & ","
            wSQL = wSQL & "codAgente =$[" & mcodAgente & "],"
            wSQL = wSQL & "intensidConcentracao =$[" & mintensidConcentracao & "],"
            wSQL = wSQL & "tecMedicao =$[" & mtecMedicao & "],"
            wSQL = wSQL & "utilizacaoEPC = %" & mutilizacaoEPC & ","
            wSQL = wSQL & "utilizacaoEPI = %" & mutilizacaoEPI & ","
            wSQL = wSQL & "medProtecao =$[" & mmedProtecao & "],"
            wSQL = wSQL & "condFuncionamento =$[" & mcondFuncionamento & "],"
            wSQL = wSQL & "prazoValidade =$[" & mprazoValidade & "],"
            wSQL = wSQL & "periodicTroca =$[" & mperiodicTroca & "],"
            wSQL = wSQL & "higienizacao =$[" & mhigienizacao & "],"
            ' The last SET item has no trailing comma, and the WHERE clause follows.
            wSQL = wSQL & "ChaveAlteracao =$[" & mChaveAlteracao & "]"
            wSQL = wSQL & " WHERE "

            ' The WHERE clause uses all eight key terms, adding DataGeracao and HoraGeracao to the
            ' six that BuscaChave checked, so only the row of this generation run is changed.
            wSQL = wSQL & " DataGeracao = @" & mDataGeracao
            wSQL = wSQL & " AND HoraGeracao =$[" & mHoraGeracao & "]"
            wSQL = wSQL & " AND CodEmpresa =$[" & mCodEmpresa & "]"
            wSQL = wSQL & " AND NroFilial = %" & mNroFilial

            wSQL = wSQL & " AND chvIdentificacao =$[" & mchvIdentificacao & "]"
            wSQL = wSQL & " AND dtIniCondicao = @" & mdtIniCondicao
            wSQL = wSQL & " AND CodGrupoRisco = %" & mCodGrupoRisco
            wSQL = wSQL & " AND CodRisco = %" & mCodRisco
        End If

        With CR77Lib.oSQL
            If Not .CR_Traduz(wSQL, False) Then
                CR77Lib.oErr.CR_ExibeErros(1019, .CR_MsgErro & Chr(13) & Chr(10) & .CR_SQLGerado, 16, "Método: Salva", 0)
                mRetorno = 2
                Exit Sub
            End If
            mCnx.Execute(.CR_SQLGerado)
        End With

        ' Set only after Execute returns without raising an error. An UPDATE that matches no row
        ' still ends with Retorno 0.
        mRetorno = 0

LeanSalvaErr2:
        Exit Sub

LeanSalvaErr:
        ' A return value of 4 from CR_ExibeErros retries the statement from LeanSalvaExecuta. Any
        ' other return ends the method with Retorno 2.
        If CR77Lib.oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Método: Salva", 0) = 4 Then
            Resume LeanSalvaExecuta
        End If
        mRetorno = 2
        Resume LeanSalvaErr2
    End Sub
    ''' <summary>
    ''' Updates only the five text columns, with no lookup, connection or BDClasse check. The WHERE
    ''' clause stops at dtIniCondicao, so every row of that worker and start date in this generation
    ''' gets the same values, whatever its CodGrupoRisco or CodRisco. Example: three risk rows for
    ''' that key all receive the same five texts.
    ''' </summary>
    Public Sub SalvaGeral()

        On Error GoTo LeanSalvaGeralErr

        Dim wSQL As String = ""

        wSQL = "UPDATE ESO_COND_DIF_INICIO SET "
        wSQL = wSQL & "medProtecao =$[" & mmedProtecao & "],"
        wSQL = wSQL & "condFuncionamento =$[" & mcondFuncionamento & "],"
        wSQL = wSQL & "prazoValidade =$[" & mprazoValidade & "],"
        wSQL = wSQL & "periodicTroca =$[" & mperiodicTroca & "],"
        wSQL = wSQL & "higienizacao =$[" & mhigienizacao & "]" 'ultima coluna sem virgula na UPDATE
        wSQL = wSQL & " WHERE "
        wSQL = wSQL & " DataGeracao = @" & mDataGeracao
        wSQL = wSQL & " AND HoraGeracao =$[" & mHoraGeracao & "]"
        wSQL = wSQL & " AND CodEmpresa =$[" & mCodEmpresa & "]"
        wSQL = wSQL & " AND NroFilial = %" & mNroFilial
        wSQL = wSQL & " AND chvIdentificacao =$[" & mchvIdentificacao & "]"
        wSQL = wSQL & " AND dtIniCondicao = @" & mdtIniCondicao

        With CR77Lib.oSQL
            If Not .CR_Traduz(wSQL, False) Then
                CR77Lib.oErr.CR_ExibeErros(1019, .CR_MsgErro & Chr(13) & Chr(10) & .CR_SQLGerado, 16, "Método: SalvaGeral", 0)
                mRetorno = 2
                Exit Sub
            End If
            mCnx.Execute(.CR_SQLGerado)
        End With

        mRetorno = 0

LeanSalvaGeralErr2:
        Exit Sub

LeanSalvaGeralErr:
        ' Errors are shown once and give Retorno 2. Unlike Salva, this method has no retry path.
        CR77Lib.oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Método: SalvaGeral", 0)
        mRetorno = 2
        Resume LeanSalvaGeralErr2
    End Sub
    ''' <summary>
    ''' Copies the current row of mDset into every field. A NULL string becomes "", a NULL number
    ''' becomes 0 and a NULL date becomes "". MontaSet and LeProximo call it after positioning the
    ''' cursor.
    ''' </summary>
    Private Sub sMoveDados()

        On Error GoTo LeanMoveDadosErr

        ' Both guards give Retorno 1 without touching the fields, which LeProximo and MontaSet
        ' callers read as "no more rows".
        If mDset Is Nothing Then
            mRetorno = 1
            Exit Sub
        End If

        If mDset.EOF Then
            mRetorno = 1
            Exit Sub
        End If

        ' With Option Strict Off, each assignment converts the column value to the field's type. A
        ' number outside the Short range raises an overflow, which the handler reports as Retorno
        ' 2.
        If IsNull6(mDset.Fields("DataGeracao").Value) Then
            mDataGeracao = ""
        Else
            mDataGeracao = mDset.Fields("DataGeracao").Value
        End If
        If IsNull6(mDset.Fields("HoraGeracao").Value) Then
            mHoraGeracao = ""
        Else
            mHoraGeracao = mDset.Fields("HoraGeracao").Value
        End If
        If IsNull6(mDset.Fields("CodEmpresa").Value) Then
            mCodEmpresa = ""
        Else
            mCodEmpresa = mDset.Fields("CodEmpresa").Value
        End If
        If IsNull6(mDset.Fields("NroFilial").Value) Then
            mNroFilial = 0
        Else
            mNroFilial = mDset.Fields("NroFilial").Value
        End If
        If IsNull6(mDset.Fields("cpfTrab").Value) Then
            mcpfTrab = ""
        Else
            mcpfTrab = mDset.Fields("cpfTrab").Value
        End If
        If IsNull6(mDset.Fields("nisTrab").Value) Then
            mnisTrab = ""
        Else
            mnisTrab = mDset.Fields("nisTrab").Value
        End If
        If IsNull6(mDset.Fields("CodPessoa").Value) Then
            mCodPessoa = 0
        Else
            mCodPessoa = mDset.Fields("CodPessoa").Value
        End If
        If IsNull6(mDset.Fields("chvIdentificacao").Value) Then
            mchvIdentificacao = ""
        Else
            mchvIdentificacao = mDset.Fields("chvIdentificacao").Value
        End If
        If IsNull6(mDset.Fields("matricula").Value) Then
            mmatricula = ""
        Else
            mmatricula = mDset.Fields("matricula").Value
        End If
        If IsNull6(mDset.Fields("ESTipoCategoria").Value) Then
            mESTipoCategoria = 0
        Else
            mESTipoCategoria = mDset.Fields("ESTipoCategoria").Value
        End If
        If IsNull6(mDset.Fields("ESTipoVinculo").Value) Then
            mESTipoVinculo = 0
        Else
            mESTipoVinculo = mDset.Fields("ESTipoVinculo").Value
        End If
        If IsNull6(mDset.Fields("DtInicioIntervGeracao").Value) Then
            mDtInicioIntervGeracao = ""
        Else
            mDtInicioIntervGeracao = mDset.Fields("DtInicioIntervGeracao").Value
        End If
        If IsNull6(mDset.Fields("DtFinalIntervGeracao").Value) Then
            mDtFinalIntervGeracao = ""
        Else
            mDtFinalIntervGeracao = mDset.Fields("DtFinalIntervGeracao").Value
        End If
        If IsNull6(mDset.Fields("DtGeracao").Value) Then
            mDtGeracao = ""
        Else
            mDtGeracao = mDset.Fields("DtGeracao").Value
        End If
        If IsNull6(mDset.Fields("IndExportacao").Value) Then
            mIndExportacao = ""
        Else
            mIndExportacao = mDset.Fields("IndExportacao").Value
        End If
        If IsNull6(mDset.Fields("Exportado").Value) Then
            mExportado = ""
        Else
            mExportado = mDset.Fields("Exportado").Value
        End If
        If IsNull6(mDset.Fields("Evento").Value) Then
            mEvento = ""
        Else
            mEvento = mDset.Fields("Evento").Value
        End If
        If IsNull6(mDset.Fields("versao").Value) Then
            mversao = ""
        Else
            mversao = mDset.Fields("versao").Value
        End If
        If IsNull6(mDset.Fields("idEvento").Value) Then
            midEvento = ""
        Else
            midEvento = mDset.Fields("idEvento").Value
        End If
        If IsNull6(mDset.Fields("indRetificacao").Value) Then
            mindRetificacao = 0
        Else
            mindRetificacao = mDset.Fields("indRetificacao").Value
        End If
        If IsNull6(mDset.Fields("nrRecibo").Value) Then
            mnrRecibo = ""
        Else
            mnrRecibo = mDset.Fields("nrRecibo").Value
        End If
        If IsNull6(mDset.Fields("tpAmb").Value) Then
            mtpAmb = 0
        Else
            mtpAmb = mDset.Fields("tpAmb").Value
        End If
        If IsNull6(mDset.Fields("procEmi").Value) Then
            mprocEmi = 0
        Else
            mprocEmi = mDset.Fields("procEmi").Value
        End If
        If IsNull6(mDset.Fields("indSegmento").Value) Then
            mindSegmento = 0
        Else
            mindSegmento = mDset.Fields("indSegmento").Value
        End If
        If IsNull6(mDset.Fields("verProc").Value) Then
            mverProc = ""
        Else
            mverProc = mDset.Fields("verProc").Value
        End If
        If IsNull6(mDset.Fields("tpInscricao").Value) Then
            mtpInscricao = 0
        Else
            mtpInscricao = mDset.Fields("tpInscricao").Value
        End If
        If IsNull6(mDset.Fields("nrInscricao").Value) Then
            mnrInscricao = ""
        Else
            mnrInscricao = mDset.Fields("nrInscricao").Value
        End If
        If IsNull6(mDset.Fields("nomeTrab").Value) Then
            mnomeTrab = ""
        Else
            mnomeTrab = mDset.Fields("nomeTrab").Value
        End If
        If IsNull6(mDset.Fields("dtIniCondicao").Value) Then
            mdtIniCondicao = ""
        Else
            mdtIniCondicao = mDset.Fields("dtIniCondicao").Value
        End If
        If IsNull6(mDset.Fields("CodGrupoRisco").Value) Then
            mCodGrupoRisco = 0
        Else
            mCodGrupoRisco = mDset.Fields("CodGrupoRisco").Value
        End If
        If IsNull6(mDset.Fields("CodRisco").Value) Then
            mCodRisco = 0
        Else
            mCodRisco = mDset.Fields("CodRisco").Value
        End If
        If IsNull6(mDset.Fields("DenominacaoRisco").Value) Then
            mDenominacaoRisco = ""
        Else
            mDenominacaoRisco = mDset.Fields("DenominacaoRisco").Value
        End If
        If IsNull6(mDset.Fields("tpCondicao").Value) Then
            mtpCondicao = 0
        Else
            mtpCondicao = mDset.Fields("tpCondicao").Value
        End If
        If IsNull6(mDset.Fields("CodAgente").Value) Then
            mcodAgente = ""
        Else
            mcodAgente = mDset.Fields("CodAgente").Value
        End If
        If IsNull6(mDset.Fields("intensidConcentracao").Value) Then
            mintensidConcentracao = ""
        Else
            mintensidConcentracao = mDset.Fields("intensidConcentracao").Value
        End If
        If IsNull6(mDset.Fields("tecMedicao").Value) Then
            mtecMedicao = ""
        Else
            mtecMedicao = mDset.Fields("tecMedicao").Value
        End If
        If IsNull6(mDset.Fields("utilizacaoEPC").Value) Then
            mutilizacaoEPC = 0
        Else
            mutilizacaoEPC = mDset.Fields("utilizacaoEPC").Value
        End If
        If IsNull6(mDset.Fields("utilizacaoEPI").Value) Then
            mutilizacaoEPI = 0
        Else
            mutilizacaoEPI = mDset.Fields("utilizacaoEPI").Value
        End If
        If IsNull6(mDset.Fields("ChaveAlteracao").Value) Then
            mChaveAlteracao = ""
        Else
            mChaveAlteracao = mDset.Fields("ChaveAlteracao").Value
        End If
        If IsNull6(mDset.Fields("medProtecao").Value) Then
            mmedProtecao = ""
        Else
            mmedProtecao = mDset.Fields("medProtecao").Value
        End If
        If IsNull6(mDset.Fields("condFuncionamento").Value) Then
            mcondFuncionamento = ""
        Else
            mcondFuncionamento = mDset.Fields("condFuncionamento").Value
        End If
        If IsNull6(mDset.Fields("prazoValidade").Value) Then
            mprazoValidade = ""
        Else
            mprazoValidade = mDset.Fields("prazoValidade").Value
        End If
        If IsNull6(mDset.Fields("periodicTroca").Value) Then
            mperiodicTroca = ""
        Else
            mperiodicTroca = mDset.Fields("periodicTroca").Value
        End If
        If IsNull6(mDset.Fields("higienizacao").Value) Then
            mhigienizacao = ""
        Else
            mhigienizacao = mDset.Fields("higienizacao").Value
        End If

        ' Reached only after every column has been copied, so Retorno 0 means that the fields
        ' describe the current row completely.
        mRetorno = 0

        Exit Sub

' When an error occurs partway through, the fields copied before the failing column already hold
' the new row's values, and the rest keep the old ones.
LeanMoveDadosErr:
        CR77Lib.oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Método: MoveDados", 0)
        mRetorno = 2
    End Sub
    ''' <summary>
    ''' Deletes rows selected by the current key fields. It runs no lookup and no connection or
    ''' BDClasse check, and it reports through Retorno.
    ''' </summary>
    Public Sub Exclui()

        On Error GoTo LeanExcluiErr

        Dim wSQL As String = ""

        wSQL = "DELETE FROM ESO_COND_DIF_INICIO"
        wSQL = wSQL & " WHERE "

        wSQL = wSQL & " DataGeracao = @" & mDataGeracao
        wSQL = wSQL & " AND HoraGeracao =$[" & mHoraGeracao & "]"
        wSQL = wSQL & " AND CodEmpresa =$[" & mCodEmpresa & "]"
        ' When NroFilial is 0, the filter keeps only DataGeracao, HoraGeracao and CodEmpresa.
        ' Example: with NroFilial 0, every row of that generation run for the company is deleted,
        ' across all filiais. Any other value deletes only the row matching the full key.
        If mNroFilial <> 0 Then
            wSQL = wSQL & " AND NroFilial = %" & mNroFilial

            wSQL = wSQL & " AND chvIdentificacao =$[" & mchvIdentificacao & "]"
            wSQL = wSQL & " AND dtIniCondicao = @" & mdtIniCondicao
            wSQL = wSQL & " AND CodGrupoRisco = %" & mCodGrupoRisco
            wSQL = wSQL & " AND CodRisco = %" & mCodRisco
        End If

        With CR77Lib.oSQL
            If Not .CR_Traduz(wSQL, False) Then
                CR77Lib.oErr.CR_ExibeErros(1019, .CR_MsgErro & Chr(13) & Chr(10) & .CR_SQLGerado, 16, "Método: Exclui", 0)
                mRetorno = 2
                Exit Sub
            End If
            mCnx.Execute(.CR_SQLGerado)
        End With

        mRetorno = 0

        Exit Sub

LeanExcluiErr:
        CR77Lib.oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Método: Exclui", 0)
        mRetorno = 2
    End Sub
    ''' <summary>
    ''' Deletes from ESO_COND_DIF_INICIO and then from ESO_COND_DIF_INICIO_EPI using the same six
    ''' terms, without DataGeracao and HoraGeracao, so matching rows of every generation run are
    ''' removed. Its messages carry the Exclui label.
    ''' </summary>
    Public Sub ExcluiVinc()

        On Error GoTo LeanExcluiErr

        Dim wSQL As String= ""

        wSQL = "DELETE FROM ESO_COND_DIF_INICIO"
        wSQL = wSQL & " WHERE "

        wSQL = wSQL & " CodEmpresa =$[" & mCodEmpresa & "]"
        wSQL = wSQL & " AND NroFilial = %" & mNroFilial

        wSQL = wSQL & " AND chvIdentificacao =$[" & mchvIdentificacao & "]"
        wSQL = wSQL & " AND dtIniCondicao = @" & mdtIniCondicao
        wSQL = wSQL & " AND CodGrupoRisco = %" & mCodGrupoRisco
        wSQL = wSQL & " AND CodRisco = %" & mCodRisco

        With CR77Lib.oSQL
            If Not .CR_Traduz(wSQL, False) Then
                CR77Lib.oErr.CR_ExibeErros(1019, .CR_MsgErro & Chr(13) & Chr(10) & .CR_SQLGerado, 16, "Método: Exclui", 0)
                mRetorno = 2
                Exit Sub
            End If
            ' The first DELETE has already been executed when the second is built. If the second
            ' fails, the rows removed from the first table stay removed, because this method opens
            ' no transaction.
            mCnx.Execute(.CR_SQLGerado)
        End With

        ' Same filter as the first DELETE, applied to the table with the _EPI suffix.
        wSQL = "DELETE FROM ESO_COND_DIF_INICIO_EPI"
        wSQL = wSQL & " WHERE "

        wSQL = wSQL & " CodEmpresa =$[" & mCodEmpresa & "]"
        wSQL = wSQL & " AND NroFilial = %" & mNroFilial

        wSQL = wSQL & " AND chvIdentificacao =$[" & mchvIdentificacao & "]"
        wSQL = wSQL & " AND dtIniCondicao = @" & mdtIniCondicao
        wSQL = wSQL & " AND CodGrupoRisco = %" & mCodGrupoRisco
        wSQL = wSQL & " AND CodRisco = %" & mCodRisco

        With CR77Lib.oSQL
            If Not .CR_Traduz(wSQL, False) Then
                CR77Lib.oErr.CR_ExibeErros(1019, .CR_MsgErro & Chr(13) & Chr(10) & .CR_SQLGerado, 16, "Método: Exclui", 0)
                mRetorno = 2
                Exit Sub
            End If
            mCnx.Execute(.CR_SQLGerado)
        End With

        ' Set only after both DELETE statements have run.
        mRetorno = 0

        Exit Sub

LeanExcluiErr:
        CR77Lib.oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Método: Exclui", 0)
        mRetorno = 2
    End Sub
    ''' <summary>
    ''' Advances the recordset opened by MontaSet and loads the next row. It ends with Retorno 0
    ''' when a row was loaded and 1 at the end or when no recordset exists.
    ''' </summary>
    Public Sub LeProximo()

        ' With Resume Next, a runtime error in MoveNext or in an EOF test does not stop the
        ' method. sMoveDados still uses its own handler.
        On Error Resume Next

        If mDset Is Nothing Then
            mRetorno = 1
            Exit Sub
        End If

        ' MoveNext comes before the EOF test, so the row loaded by MontaSet is not loaded a second
        ' time.
        mDset.MoveNext()

        If mDset.EOF Then
            mRetorno = 1
            Exit Sub
        End If

        ' sMoveDados sets Retorno 0 on success or 2 if a column fails to copy.
        sMoveDados()

    End Sub
	Private Sub Class_Initialize_VB6()
	End Sub
	''' <summary>
	''' The recordset is closed and the references dropped. The caller's connection is not closed here.
	''' </summary>
	Private Sub Class_Terminate_VB6()
		' Resume Next lets the two references be cleared even when FechaRecordset raises an error.
		On Error Resume Next
        FechaRecordset(mDset)
        mDset = Nothing
		' Only this instance's reference is dropped. Since the caller's connection is the same
		' object, the caller can keep using it.
		mCnx = Nothing
	End Sub
	''' <summary>
	''' The fields take their declared defaults, so mTipoBanco starts at -1 and mTotalSet at False
	''' until BDClasse and BDConexao are assigned.
	''' </summary>
	Public Sub New()
		Class_Initialize_VB6()
	End Sub

	''' <summary>
	''' Runs the same cleanup as Class_Terminate_VB6. Call it once the recordset from MontaSet is no
	''' longer needed.
	''' </summary>
	Public Overloads Sub Dispose() Implements System.IDisposable.Dispose
		Dispose(True)
		System.GC.SuppressFinalize(Me)
	End Sub

	''' <summary>
	''' The disposing flag is not consulted, so both paths run the same cleanup.
	''' </summary>
	Protected Overridable Overloads Sub Dispose(ByVal disposing As Boolean)
		Class_Terminate_VB6()
	End Sub
End Class
