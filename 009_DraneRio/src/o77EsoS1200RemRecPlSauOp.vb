' Maps one row of table ESO_S1200_REMUN_REC_PLSAUOP onto properties, and reads, checks, inserts,
' updates and deletes that row through an ADODB connection the caller supplies. Every statement is
' written with type markers around the values and passed to CR77Lib.oSQL.CR_Traduz, and only the
' SQL it generates is executed. Errors are reported through CR77Lib.oErr.CR_ExibeErros. A caller
' sets BDConexao and BDClasse and fills the key properties. It then either calls MontaSet and
' walks the rows with LeProximo, both of which copy the current row into the fields through
' sMoveDados, or calls BuscaChave before Salva, which depends on the flags BuscaChave leaves
' behind. The methods that set Retorno use 0 for success, 1 for no row or end of set, and 2 for an
' error.
Option Strict Off
Option Explicit On

Imports ADODB
Imports VBLibrary
Imports VB = Microsoft.VisualBasic
''' <summary>
''' The key used by BuscaChave, by the UPDATE in Salva and by Exclui has nine columns: DataGeracao,
''' HoraGeracao, CodEmpresa, Competencia, cpfTrab, CodPessoa, ideRecPgto, ideChaveLocal and
''' cnpjOper. matricula sits among them in the property order but is not part of the key.
''' </summary>
Friend Class o77EsoS1200RemRecPlSauOp
    Implements IDisposable
    '
    '--- Notas públicas de banco de dados:
    '    Nome                            : ESO_S1200_REMUN_REC_PLSAUOP
    '    Descrição                       : Informações relativas à Remuneração de Trabalhador Vinculado ao RGPS - Recursos de Plano de Saúde de Autogestão/Operadora (evento S-1200)
    '

    Dim mDataGeracao As Object
    ''' <summary>
    ''' Column values of the row. The constructor starts the string fields at an empty string,
    ''' numbers start at zero, and sMoveDados maps database NULLs to the same defaults.
    ''' </summary>
    Dim mHoraGeracao As String
    Dim mCodEmpresa As String
    Dim mCompetencia As Integer
    Dim mcpfTrab As String
    Dim mCodPessoa As Integer
    Dim mmatricula As String
    Dim mideRecPgto As String
    Dim mideEstabLotTpInsc As Short
    Dim mideEstabLotNrInsc As String
    Dim mideEstabLotCodLotacao As String
    Dim mideChaveLocal As String
    Dim mcnpjOper As String
    Dim mregANS As String
    ''' <summary>
    ''' Written after the # marker in SQL. On read the value passes through CR_fFormataValor as text
    ''' before CDbl.
    ''' </summary>
    Dim mvrPgTit As Double
    ' ---
    Const ctObj As String = "o77EsoS1200RemRecPlSauOp"

    '--- Variáveis internas

    Dim mChaveExiste As Boolean
    ''' <summary>
    ''' True only after BuscaChave has run its query without error, and Salva refuses to run while
    ''' it is False. Neither this flag nor mChaveExiste is reset when a key property changes, so
    ''' BuscaChave has to run again after the key changes.
    ''' </summary>
    Dim mBuscaChave As Boolean
    Dim mCnx As Connection
    ''' <summary>
    ''' Set opened by MontaSet and read by sMoveDados and LeProximo. It is closed before a new one
    ''' replaces it and again on termination.
    ''' </summary>
    Dim mDset As Recordset
    ''' <summary>
    ''' 0 means success, 1 means no row or end of set, 2 means an error that was already shown
    ''' through CR_ExibeErros.
    ''' </summary>
    Dim mRetorno As Short
    ''' <summary>
    ''' When True, MontaSet filters on the first seven key columns only and sorts by ideChaveLocal,
    ''' cnpjOper. When False, it also filters on those two columns, so it returns at most the one
    ''' keyed row.
    ''' </summary>
    Dim mTotalSet As Boolean
    Dim mOrdemSet As Short
    ''' <summary>
    ''' Stays -1 from the constructor until BDClasse is written. MontaSet and BuscaChave stop with
    ''' error 1020 while it is -1, and no other value is tested here.
    ''' </summary>
    Dim mTipoBanco As Short

    ''' <summary>
    ''' Held as Object so it can carry either a date read from the database or an empty string.
    ''' Salva's INSERT writes NULL when its trimmed text is empty, while every WHERE clause
    ''' concatenates it after the @ marker as it stands.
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


    Public Property Competencia() As Integer
        Get
            Competencia = mCompetencia
        End Get
        Set(ByVal Value As Integer)
            mCompetencia = Value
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


    Public Property CodPessoa() As Integer
        Get
            CodPessoa = mCodPessoa
        End Get
        Set(ByVal Value As Integer)
            mCodPessoa = Value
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


    Public Property ideRecPgto() As String
        Get
            ideRecPgto = mideRecPgto
        End Get
        Set(ByVal Value As String)
            mideRecPgto = Value
        End Set
    End Property


    Public Property ideEstabLotTpInsc() As Short
        Get
            ideEstabLotTpInsc = mideEstabLotTpInsc
        End Get
        Set(ByVal Value As Short)
            mideEstabLotTpInsc = Value
        End Set
    End Property


    Public Property ideEstabLotNrInsc() As String
        Get
            ideEstabLotNrInsc = mideEstabLotNrInsc
        End Get
        Set(ByVal Value As String)
            mideEstabLotNrInsc = Value
        End Set
    End Property


    Public Property ideEstabLotCodLotacao() As String
        Get
            ideEstabLotCodLotacao = mideEstabLotCodLotacao
        End Get
        Set(ByVal Value As String)
            mideEstabLotCodLotacao = Value
        End Set
    End Property


    Public Property ideChaveLocal() As String
        Get
            ideChaveLocal = mideChaveLocal
        End Get
        Set(ByVal Value As String)
            mideChaveLocal = Value
        End Set
    End Property


    Public Property cnpjOper() As String
        Get
            cnpjOper = mcnpjOper
        End Get
        Set(ByVal Value As String)
            mcnpjOper = Value
        End Set
    End Property


    Public Property regANS() As String
        Get
            regANS = mregANS
        End Get
        Set(ByVal Value As String)
            mregANS = Value
        End Set
    End Property


    Public Property vrPgTit() As Double
        Get
            vrPgTit = mvrPgTit
        End Get
        Set(ByVal Value As Double)
            mvrPgTit = Value
        End Set
    End Property


    Public Property BDConexao() As ADODB.Connection
        Get
            BDConexao = mCnx
        End Get
        Set(ByVal Value As Connection)
            mCnx = New Connection
            mCnx = Value
            ' Supplying a connection switches MontaSet to whole-set mode. TotalSet = False must
            ' therefore be written after BDConexao, not before, to get the single-row filter.
            mTotalSet = True

        End Set
    End Property


    ''' <summary>
    ''' Read after MontaSet, LeProximo, Salva and Exclui. BuscaChave reports only through its return
    ''' value and leaves this unchanged.
    ''' </summary>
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


    ''' <summary>
    ''' Replaces the current set with the rows matching the key fields and, when a row comes back,
    ''' copies the first one into the properties. Retorno is 1 for an empty result, 2 when there is
    ''' no connection, no BDClasse or a failed translation, and otherwise whatever sMoveDados sets.
    ''' </summary>
    Public Sub MontaSet()
        '
        ' Monta um set com todos os registros da tabela
        ' ---
        On Error GoTo MontaSet_Err

        Dim vSQL As String


        ' --- SQL a ser executada
        vSQL = ""


        ' Checked before the old set is closed, so a call without a connection leaves any existing
        ' set and position untouched.
        If mCnx Is Nothing Then
            Call CR77Lib.oErr.CR_ExibeErros(1002, "", 16, "Método: MontaSet", 1)
            mRetorno = 2
            Exit Sub
        End If


        ' --- Valida acesso ao banco de dados.
        If mTipoBanco = -1 Then

            Call CR77Lib.oErr.CR_ExibeErros(1020, "", 16, "Método: MontaSet", 1)
            mRetorno = 2

            Exit Sub
        End If


        ' ---
        FechaRecordset(mDset)
        ' The previous set is closed first, which drops any position LeProximo had reached in it.
        mDset = Nothing
        mDset = New Recordset
        ' ---
        vSQL = "SELECT * FROM ESO_S1200_REMUN_REC_PLSAUOP"
        vSQL = vSQL & " WHERE "
        vSQL = vSQL & " DataGeracao = @" & mDataGeracao
        vSQL = vSQL & " AND HoraGeracao =$[" & mHoraGeracao & "]"
        vSQL = vSQL & " AND CodEmpresa =$[" & mCodEmpresa & "]"
        vSQL = vSQL & " AND Competencia = %" & mCompetencia
        vSQL = vSQL & " AND cpfTrab =$[" & mcpfTrab & "]"
        vSQL = vSQL & " AND CodPessoa = %" & mCodPessoa
        vSQL = vSQL & " AND ideRecPgto = $[" & mideRecPgto & "]"
        ' In whole-set mode the clause ends like "AND ideRecPgto = $[x] Order by ideChaveLocal,
        ' cnpjOper ASC". The ORDER BY follows the last filter directly, so no AND joins it.
        If Not mTotalSet Then
            vSQL = vSQL & " AND ideChaveLocal =$[" & mideChaveLocal & "]"
            vSQL = vSQL & " AND cnpjOper =$[" & mcnpjOper & "]"
        Else
            vSQL = vSQL & " Order by ideChaveLocal, cnpjOper ASC"
        End If


        With CR77Lib.oSQL

            If .CR_Traduz(vSQL, False) Then
                ' The Recordset returned by Execute replaces the empty one created above, and
                ' LeProximo moves through it.
                mDset = mCnx.Execute(.CR_SQLGerado, , 0)
            Else
                Call CR77Lib.oErr.CR_ExibeErros(1019, .CR_MsgErro & vbCrLf & .CR_SQLGerado, 16, "Método: MontaSet", 0)
                mRetorno = 2
                Exit Sub
            End If

        End With

        ' With no matching row Retorno becomes 1 and the properties keep their current values.
        ' Otherwise sMoveDados fills them from the first row and sets Retorno itself.
        If mDset.EOF Then
            mRetorno = 1
            Exit Sub
        End If

        ' --- Preenche objeto com dados do set
        Call sMoveDados()

        Exit Sub


' Any runtime error in the method ends here with the error shown and Retorno 2.
MontaSet_Err:

        Call CR77Lib.oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Método: MontaSet", 0)
        mRetorno = 2

    End Sub


    ''' <summary>
    ''' Only tests whether the full nine-column key exists, and copies no column into the
    ''' properties. Its True or False outcome is also kept in mChaveExiste for Salva.
    ''' </summary>
    Public Function BuscaChave() As Boolean
        '
        ' Verifica se a chave objeto existe na tabela
        ' Função retorna:
        '                True  => Registro encontrado
        '                False => Registro não encontrado, ou erro de SQL
        ' ---
        On Error GoTo BuscaChave_Err

        Dim vSQL As String
        Dim Rst As Recordset

        ' --- SQL a ser executada
        vSQL = ""

        ' Both flags are cleared first, so every early exit or failure leaves Salva blocked until
        ' a later call succeeds.
        mBuscaChave = False
        BuscaChave = False


        If mCnx Is Nothing Then

            Call CR77Lib.oErr.CR_ExibeErros(1002, "", 16, "Método: BuscaChave", 1)

            Exit Function
        End If


        ' --- Valida acesso ao banco de dados.
        If mTipoBanco = -1 Then


            Call CR77Lib.oErr.CR_ExibeErros(1020, "", 16, "Método: BuscaChave", 1)

            Exit Function
        End If

        ' --- Monta SQL para busca pela chave
        vSQL = "SELECT * FROM ESO_S1200_REMUN_REC_PLSAUOP"
        vSQL = vSQL & " WHERE "
        vSQL = vSQL & " DataGeracao = @" & mDataGeracao
        vSQL = vSQL & " AND HoraGeracao =$[" & mHoraGeracao & "]"
        vSQL = vSQL & " AND CodEmpresa =$[" & mCodEmpresa & "]"
        vSQL = vSQL & " AND Competencia = %" & mCompetencia
        vSQL = vSQL & " AND cpfTrab =$[" & mcpfTrab & "]"
        vSQL = vSQL & " AND CodPessoa = %" & mCodPessoa
        vSQL = vSQL & " AND ideRecPgto = $[" & mideRecPgto & "]"
        vSQL = vSQL & " AND ideChaveLocal =$[" & mideChaveLocal & "]"
        vSQL = vSQL & " AND cnpjOper =$[" & mcnpjOper & "]"

        ' ---
        With CR77Lib.oSQL

            If .CR_Traduz(vSQL, False) Then
                Rst = mCnx.Execute(.CR_SQLGerado, , 0)
            Else

                Call CR77Lib.oErr.CR_ExibeErros(1019, .CR_MsgErro & vbCrLf & .CR_SQLGerado, 16, "Método: BuscaChave", 0)

                ' A failed translation jumps past the check and leaves mBuscaChave False, so Salva
                ' refuses to run with a result from an earlier key.
                GoTo Exit_BuscaChave
            End If
        End With


        ' --- Verifica se já existe registro com mesma chave.
        If Rst.EOF Then
            ' Salva reads this flag to choose between INSERT and UPDATE, and to refuse the mode
            ' that does not fit.
            mChaveExiste = False
            BuscaChave = False
        Else
            mChaveExiste = True
            BuscaChave = True
        End If

        Rst.Close()

        ' Reached only when the query ran and the set was read, whether or not a row was found.
        mBuscaChave = True


Exit_BuscaChave:

        ' Shared exit for the success path, the failed translation and the error handler.
        Rst = Nothing

        Exit Function

BuscaChave_Err:

        Call CR77Lib.oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Método: BuscaChave", 0)

        mBuscaChave = False
        BuscaChave = False

        ' Resume clears the error state and continues at the shared exit, so the function returns
        ' False.
        Resume Exit_BuscaChave

    End Function

    ''' <summary>
    ''' pModo 1 inserts a new row and any other value updates an existing one. Both need a prior
    ''' successful BuscaChave for the same key. Retorno is 0 after the statement runs and 2 on any
    ''' refusal or error.
    ''' </summary>
    Public Sub Salva(ByVal pModo As Short)
        '
        ' Atualiza objeto na tabela.
        ' ---
        On Error GoTo Salva_Err

        Dim vSQL As String
        Dim vErro As Short
        Dim vInclui As Short

        ' ---
        vSQL = ""

        ' Precondition: without a completed BuscaChave there is no known existence state, so error
        ' 1024 is shown and nothing is written.
        If Not mBuscaChave Then

            vErro = CR77Lib.oErr.CR_ExibeErros(1024, "", 16, "Método: Salva", 1)

            mRetorno = 2
            Exit Sub
        End If

        ' --- Verifica se registro já existe.
        If Not mChaveExiste Then
            ' The four cases: key absent with pModo 1 gives INSERT; key absent with any other mode
            ' gives error 45; key present with pModo 1 gives error 15; key present with any other
            ' mode gives UPDATE.
            If pModo = 1 Then
                vInclui = 1
            Else

                vErro = CR77Lib.oErr.CR_ExibeErros(45, "", 16, "Método: Salva", 0)

                mRetorno = 2
                Exit Sub
            End If
        Else
            If pModo = 1 Then

                vErro = CR77Lib.oErr.CR_ExibeErros(15, "", 16, "Método: Salva", 0)

                mRetorno = 2

                Exit Sub
            Else
                ' False converts to 0 in this Short, so the test below builds the UPDATE.
                vInclui = False
            End If
        End If

' Re-entry point for the retry in Salva_Err. The SQL is rebuilt from the current field values with
' the vInclui chosen above.
Salva_MontaSQL:

        ' --- Monta SQL para inserir ou atualizar registro.
        If vInclui = 1 Then
            vSQL = "INSERT INTO ESO_S1200_REMUN_REC_PLSAUOP("
            vSQL = vSQL & "DataGeracao,"
            vSQL = vSQL & "HoraGeracao,"
            vSQL = vSQL & "CodEmpresa,"
            vSQL = vSQL & "Competencia,"
            vSQL = vSQL & "cpfTrab,"
            vSQL = vSQL & "CodPessoa,"
            vSQL = vSQL & "matricula,"
            vSQL = vSQL & "ideRecPgto,"
            vSQL = vSQL & "ideEstabLotTpInsc,"
            vSQL = vSQL & "ideEstabLotNrInsc,"
            vSQL = vSQL & "ideEstabLotCodLotacao,"
            vSQL = vSQL & "ideChaveLocal,"
            vSQL = vSQL & "cnpjOper,"
            vSQL = vSQL & "regANS,"
            vSQL = vSQL & "vrPgTit)"
            vSQL = vSQL & " VALUES ("

            ' Trim converts the Object to text. An empty value, such as the one sMoveDados stores
            ' for a NULL date, is inserted as NULL instead of a marked date.
            If Trim(mDataGeracao) = "" Then
                vSQL = vSQL & "NULL,"
            Else
                vSQL = vSQL & "@" & mDataGeracao & ","
            End If

            vSQL = vSQL & "$[" & mHoraGeracao & "],"
            vSQL = vSQL & "$[" & mCodEmpresa & "],"
            vSQL = vSQL & "%" & mCompetencia & ","
            vSQL = vSQL & "$[" & mcpfTrab & "],"
            vSQL = vSQL & "%" & mCodPessoa & ","
            vSQL = vSQL & "$[" & mmatricula & "],"
            vSQL = vSQL & "$[" & mideRecPgto & "],"
            vSQL = vSQL & "%" & mideEstabLotTpInsc & ","
            vSQL = vSQL & "$[" & mideEstabLotNrInsc & "],"
            vSQL = vSQL & "$[" & mideEstabLotCodLotacao & "],"
            vSQL = vSQL & "$[" & mideChaveLocal & "],"
            vSQL = vSQL & "$[" & mcnpjOper & "],"
            vSQL = vSQL & "$[" & mregANS & "],"
            vSQL = vSQL & "#" & mvrPgTit & ")"
        Else
            ' Only the six non-key columns are changed. Key columns locate the row, so changing
            ' them takes an Exclui followed by an insert.
            vSQL = "UPDATE ESO_S1200_REMUN_REC_PLSAUOP SET "
            vSQL = vSQL & "matricula =$[" & mmatricula & "],"
            vSQL = vSQL & "ideEstabLotTpInsc = %" & mideEstabLotTpInsc & ","
            vSQL = vSQL & "ideEstabLotNrInsc =$[" & mideEstabLotNrInsc & "],"
            vSQL = vSQL & "ideEstabLotCodLotacao =$[" & mideEstabLotCodLotacao & "],"
            vSQL = vSQL & "regANS =$[" & mregANS & "],"
            vSQL = vSQL & "vrPgTit = #" & mvrPgTit
            vSQL = vSQL & " WHERE "
            vSQL = vSQL & " DataGeracao = @" & mDataGeracao
            vSQL = vSQL & " AND HoraGeracao =$[" & mHoraGeracao & "]"
            vSQL = vSQL & " AND CodEmpresa =$[" & mCodEmpresa & "]"
            vSQL = vSQL & " AND Competencia = %" & mCompetencia
            vSQL = vSQL & " AND cpfTrab =$[" & mcpfTrab & "]"
            vSQL = vSQL & " AND CodPessoa = %" & mCodPessoa
            vSQL = vSQL & " AND ideRecPgto = $[" & mideRecPgto & "]"
            vSQL = vSQL & " AND ideChaveLocal =$[" & mideChaveLocal & "]"
            vSQL = vSQL & " AND cnpjOper =$[" & mcnpjOper & "]"
        End If

        ' --- Executa SQL
        With CR77Lib.oSQL

            If .CR_Traduz(vSQL, False) Then
                ' The count of affected rows is not checked, so an UPDATE that matches no row
                ' still ends with Retorno 0.
                mCnx.Execute(.CR_SQLGerado)
            Else

                vErro = CR77Lib.oErr.CR_ExibeErros(1019, .CR_MsgErro & vbCrLf & .CR_SQLGerado, 16, "Método: Salva", 0)
                mRetorno = 2

                Exit Sub
            End If
        End With


        mRetorno = 0

Salva_Exit:

        Exit Sub


Salva_Err:

        vErro = CR77Lib.oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Método: Salva", 0)

        ' When CR_ExibeErros returns 4, execution resumes at Salva_MontaSQL, which builds and runs
        ' the same kind of statement again from the current fields. Any other return value ends
        ' with Retorno 2.
        If vErro = 4 Then
            Resume Salva_MontaSQL
        End If

        mRetorno = 2

        Resume Salva_Exit
        Resume

    End Sub

    ''' <summary>
    ''' Copies the current row of mDset into the fields by column name and sets Retorno to 0. It
    ''' sets 1 when there is no set or it is at EOF, and 2 when a read or conversion fails.
    ''' </summary>
    Private Sub sMoveDados()
        '
        ' Preenche objeto com dados do Set
        On Error GoTo MoveDados_Err

        ' --- Passa para o objeto os dados vindos do set.
        If mDset Is Nothing Then
            mRetorno = 1
            Exit Sub
        End If
        If mDset.EOF Then
            mRetorno = 1
            Exit Sub
        End If
        ' Every column follows the same rule: NULL becomes an empty string for text and
        ' DataGeracao, or 0 for numbers, and anything else is assigned through an implicit
        ' conversion allowed by Option Strict Off.
        If VB6VariantMethods.IsNull6(mDset.Fields("DataGeracao").Value) Then
            mDataGeracao = ""
        Else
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
        If VB6VariantMethods.IsNull6(mDset.Fields("ideRecPgto").Value) Then
            mideRecPgto = ""
        Else
            mideRecPgto = mDset.Fields("ideRecPgto").Value
        End If
        If VB6VariantMethods.IsNull6(mDset.Fields("ideEstabLotTpInsc").Value) Then
            mideEstabLotTpInsc = 0
        Else
            mideEstabLotTpInsc = mDset.Fields("ideEstabLotTpInsc").Value
        End If
        If VB6VariantMethods.IsNull6(mDset.Fields("ideEstabLotNrInsc").Value) Then
            mideEstabLotNrInsc = ""
        Else
            mideEstabLotNrInsc = mDset.Fields("ideEstabLotNrInsc").Value
        End If
        If VB6VariantMethods.IsNull6(mDset.Fields("ideEstabLotCodLotacao").Value) Then
            mideEstabLotCodLotacao = ""
        Else
            mideEstabLotCodLotacao = mDset.Fields("ideEstabLotCodLotacao").Value
        End If
        If VB6VariantMethods.IsNull6(mDset.Fields("ideChaveLocal").Value) Then
            mideChaveLocal = ""
        Else
            mideChaveLocal = mDset.Fields("ideChaveLocal").Value
        End If
        If VB6VariantMethods.IsNull6(mDset.Fields("cnpjOper").Value) Then
            mcnpjOper = ""
        Else
            mcnpjOper = mDset.Fields("cnpjOper").Value
        End If
        If VB6VariantMethods.IsNull6(mDset.Fields("regANS").Value) Then
            mregANS = ""
        Else
            mregANS = mDset.Fields("regANS").Value
        End If
        If VB6VariantMethods.IsNull6(mDset.Fields("vrPgTit").Value) Then
            mvrPgTit = 0
        Else
            ' The value is turned into text and formatted by CR_fFormataValor before CDbl converts
            ' it back. A result CDbl cannot parse raises an error, which the handler reports with
            ' Retorno 2.
            mvrPgTit = CDbl(CR77Lib.oLib.CR_fFormataValor(CStr(mDset.Fields("vrPgTit").Value)))
        End If

        ' Reached only after all fifteen columns were copied. A failure partway leaves the earlier
        ' fields updated and the later ones unchanged.
        mRetorno = 0

        Exit Sub


MoveDados_Err:

        Call CR77Lib.oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Método: MoveDados", 0)
        mRetorno = 2

    End Sub


    ''' <summary>
    ''' Deletes the row with the full nine-column key and needs no BuscaChave first. Retorno is 0
    ''' whether or not a row matched. mCnx and mTipoBanco are not tested beforehand, so a missing
    ''' connection makes Execute raise, and the handler turns that into Retorno 2.
    ''' </summary>
    Public Sub Exclui()
        '
        ' Exclui objeto da tabela.
        ' ---
        On Error GoTo Exclui_Err

        Dim vSQL As String
        Dim vErro As Short

        ' --- Monta SQL para exclusão.
        vSQL = "DELETE FROM ESO_S1200_REMUN_REC_PLSAUOP"
        vSQL = vSQL & " WHERE "
        vSQL = vSQL & " DataGeracao = @" & mDataGeracao
        vSQL = vSQL & " AND HoraGeracao =$[" & mHoraGeracao & "]"
        vSQL = vSQL & " AND CodEmpresa =$[" & mCodEmpresa & "]"
        vSQL = vSQL & " AND Competencia = %" & mCompetencia
        vSQL = vSQL & " AND cpfTrab =$[" & mcpfTrab & "]"
        vSQL = vSQL & " AND CodPessoa = %" & mCodPessoa
        vSQL = vSQL & " AND ideRecPgto = $[" & mideRecPgto & "]"
        vSQL = vSQL & " AND ideChaveLocal =$[" & mideChaveLocal & "]"
        vSQL = vSQL & " AND cnpjOper =$[" & mcnpjOper & "]"

        ' --- Executa SQL.
        With CR77Lib.oSQL

            If .CR_Traduz(vSQL, False) Then
                mCnx.Execute(.CR_SQLGerado)
            Else

                Call CR77Lib.oErr.CR_ExibeErros(1019, .CR_MsgErro & vbCrLf & .CR_SQLGerado, 16, "Método: Exclui", 0)

                mRetorno = 2
                Exit Sub
            End If
        End With


        mRetorno = 0

        Exit Sub


Exclui_Err:

        Call CR77Lib.oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Método: Exclui", 0)

        mRetorno = 2
    End Sub

    ''' <summary>
    ''' A failed move is reported and gives Retorno 2. Retorno becomes 1 at the end of the set or
    ''' with no set; otherwise sMoveDados sets it to 0 or 2.
    ''' </summary>
    Public Sub LeProximo()
        ' Move para o próximo registro do Set, se existir
        ' Se não existir retorna End Of File com valor 1
        '
        ' ---
        On Error Resume Next


        If mDset Is Nothing Then
            mRetorno = 1
            Exit Sub
        End If

        ' Under On Error Resume Next each call needs its own Err.Number check. Only MoveNext is
        ' checked here, while sMoveDados traps its own errors with its own handler.
        mDset.MoveNext()
        If Err.Number <> 0 Then
            Call CR77Lib.oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Método: LeProximo", 0)
            mRetorno = 2
            Exit Sub
        End If

        If mDset.EOF Then
            mRetorno = 1
            Exit Sub
        End If

        sMoveDados()

    End Sub


    Private Sub Class_Initialize_VB6()
    End Sub


    ''' <summary>
    ''' The set is closed and both references are dropped. Close is not called on the connection,
    ''' so the caller that supplied the connection still owns it.
    ''' </summary>
    Private Sub Class_Terminate_VB6()
        ' ---
        On Error Resume Next


        FechaRecordset(mDset)
        mDset = Nothing
        mCnx = Nothing

    End Sub


    ''' <summary>
    ''' Starts with no connection, no set, both BuscaChave flags False and mTipoBanco at -1, so
    ''' BDConexao and BDClasse must both be written before MontaSet or BuscaChave can run.
    ''' </summary>
    Public Sub New()
        MyBase.New()
        mChaveExiste = False
        mBuscaChave = False
        '--UPGRADE_NOTE: O objeto mCnx não pode ser destruído até que seja coletado pelo coletor de lixo. Clique aqui para obter mais informações: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6E35BFF6-CD74-4B09-9689-3E1A43DF8969"'
        mCnx = Nothing
        '--UPGRADE_NOTE: O objeto mDset não pode ser destruído até que seja coletado pelo coletor de lixo. Clique aqui para obter mais informações: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6E35BFF6-CD74-4B09-9689-3E1A43DF8969"'
        mDset = Nothing
        mTipoBanco = -1
        mHoraGeracao = ""
        mCodEmpresa = ""
        mcpfTrab = ""
        mmatricula = ""
        mideRecPgto = ""
        mideEstabLotNrInsc = ""
        mideEstabLotCodLotacao = ""
        mideChaveLocal = ""
        mcnpjOper = ""
        mregANS = ""
        Class_Initialize_VB6()
    End Sub


    ''' <summary>
    ''' Closes the set through Dispose(True) and then suppresses finalization of this object.
    ''' </summary>
    Public Overloads Sub Dispose() Implements IDisposable.Dispose
        Dispose(True)
        GC.SuppressFinalize(Me)
    End Sub

    ''' <summary>
    ''' The disposing flag is not read. Both paths run Class_Terminate_VB6, whose On Error Resume
    ''' Next lets a second call pass without raising.
    ''' </summary>
    Protected Overridable Overloads Sub Dispose(ByVal disposing As Boolean)
        Class_Terminate_VB6()
    End Sub
End Class
