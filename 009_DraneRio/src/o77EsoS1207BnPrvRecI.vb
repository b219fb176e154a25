' Maps one row of the ESO_S1207_BEN_PREV_REC_ITENS table onto private fields, and reads, inserts,
' updates and deletes that row through an ADODB connection that the caller supplies. Each
' statement is built as text with a type marker around every value, then passed to oSQL.CR_Traduz,
' and the CR_SQLGerado text it produces is what actually runs. The caller must set BDConexao and
' BDClasse first. MontaSet then loads one row, or in total mode all items under a header key, and
' LeProximo walks through them. Salva needs a prior BuscaChave, and MontaSet, Salva, Exclui and
' LeProximo report through Retorno: 0 done, 1 no row or end reached, 2 error.
Imports System
Imports System.Threading.Monitor
Imports System.Runtime.InteropServices
Imports VB = Microsoft.VisualBasic
Imports ADODB
Imports System.Collections.Generic
Imports CR77Lib
Imports VBLibrary

Class o77EsoS1207BnPrvRecI
    Implements IDisposable


#Const Debugging = 1
#Const Tracing = 1


    Private Const ctObj As String = "o77EsoS1207BnPrvRecI"

    'Declaracoes de variaveis, propriedades e eventos
    Private mChaveExiste As Boolean = False
    ''' <summary>
    ''' True only after a BuscaChave whose query ran to the end. Salva refuses to run while it is
    ''' False, and nothing in this class resets it after a save.
    ''' </summary>
    Private mBuscaChave As Boolean = False
    Private mCnx As Connection = Nothing
    ''' <summary>
    ''' Recordset opened by MontaSet and advanced by LeProximo; sMoveDados copies its current row
    ''' into the fields below.
    ''' </summary>
    Private mDset As Recordset = Nothing
    ''' <summary>
    ''' Status read through Retorno: 0 success, 1 no row or end of set, 2 error already shown
    ''' through oErr.
    ''' </summary>
    Private mRetorno As Short
    ''' <summary>
    ''' When True, MontaSet drops ideChaveLocal and codRubr from the filter and returns every item
    ''' for the remaining key fields. Setting BDConexao turns it on.
    ''' </summary>
    Private mTotalSet As Boolean
    Private mOrdemSet As Short
    ''' <summary>
    ''' -1 means BDClasse was never set, and MontaSet and BuscaChave stop with an error in that
    ''' case. No other value is inspected in this class.
    ''' </summary>
    Private mTipoBanco As Short = -1
    ''' <summary>
    ''' Held as Object so it can carry either the database value or the empty string that sMoveDados
    ''' stores for a NULL column. Salva turns that empty string back into NULL on insert.
    ''' </summary>
    Private mDataGeracao As Object
    Private mHoraGeracao As String = ""
    Private mCodEmpresa As String = ""
    Private mCompetencia As Integer
    Private mcpfTrab As String = ""
    Private mideRecPgto As String = ""
    Private mideEstabLotTpInsc As Short
    Private mideEstabLotNrInsc As String = ""
    Private mideChaveLocal As String = ""
    Private mCodPessoa As Integer
    Private mmatricula As String = ""
    Private mcodRubr As String = ""
    Private mideTabRubr As String = ""
    Private mvrRubr As Double


    ''' <summary>
    ''' Returns the fourteen current field values, boxed as Object, in the same order as the INSERT
    ''' column list in Salva. Nothing is re-read from the database.
    ''' </summary>
    Function WmiGet() As List(Of Object)
        Dim L_miGeneric As List(Of Object)
        L_miGeneric = New List(Of Object)
        L_miGeneric.Add(mDataGeracao) 'DataGeracao
        L_miGeneric.Add(mHoraGeracao) 'HoraGeracao
        L_miGeneric.Add(mCodEmpresa) 'CodEmpresa
        L_miGeneric.Add(mCompetencia) 'Competencia
        L_miGeneric.Add(mcpfTrab) 'cpfTrab
        L_miGeneric.Add(mideRecPgto) 'ideRecPgto
        L_miGeneric.Add(mideEstabLotTpInsc) 'ideEstabLotTpInsc
        L_miGeneric.Add(mideEstabLotNrInsc) 'ideEstabLotNrInsc
        L_miGeneric.Add(mideChaveLocal) 'ideChaveLocal
        L_miGeneric.Add(mCodPessoa) 'CodPessoa
        L_miGeneric.Add(mmatricula) 'matricula
        L_miGeneric.Add(mcodRubr) 'codRubr
        L_miGeneric.Add(mideTabRubr) 'ideTabRubr
        L_miGeneric.Add(mvrRubr) 'vrRubr
        Return L_miGeneric
    End Function

    Public Property DataGeracao() As Object
        Get
            DataGeracao = mDataGeracao
        End Get

        Set(value As Object)
            mDataGeracao = value
        End Set
    End Property

    Public Property HoraGeracao() As String
        Get
            HoraGeracao = mHoraGeracao
        End Get

        Set(value As String)
            mHoraGeracao = value
        End Set
    End Property

    Public Property CodEmpresa() As String
        Get
            CodEmpresa = mCodEmpresa
        End Get

        Set(value As String)
            mCodEmpresa = value
        End Set
    End Property

    Public Property Competencia() As Integer
        Get
            Competencia = mCompetencia
        End Get

        Set(value As Integer)
            mCompetencia = value
        End Set
    End Property

    Public Property cpfTrab() As String
        Get
            cpfTrab = mcpfTrab
        End Get

        Set(value As String)
            mcpfTrab = value
        End Set
    End Property

    Public Property ideRecPgto() As String
        Get
            ideRecPgto = mideRecPgto
        End Get

        Set(value As String)
            mideRecPgto = value
        End Set
    End Property

    Public Property ideEstabLotTpInsc() As Short
        Get
            ideEstabLotTpInsc = mideEstabLotTpInsc
        End Get

        Set(value As Short)
            mideEstabLotTpInsc = value
        End Set
    End Property

    Public Property ideEstabLotNrInsc() As String
        Get
            ideEstabLotNrInsc = mideEstabLotNrInsc
        End Get

        Set(value As String)
            mideEstabLotNrInsc = value
        End Set
    End Property

    Public Property ideChaveLocal() As String
        Get
            ideChaveLocal = mideChaveLocal
        End Get

        Set(value As String)
            mideChaveLocal = value
        End Set
    End Property

    Public Property CodPessoa() As Integer
        Get
            CodPessoa = mCodPessoa
        End Get

        Set(value As Integer)
            mCodPessoa = value
        End Set
    End Property

    Public Property matricula() As String
        Get
            matricula = mmatricula
        End Get

        Set(value As String)
            mmatricula = value
        End Set
    End Property

    Public Property codRubr() As String
        Get
            codRubr = mcodRubr
        End Get

        Set(value As String)
            mcodRubr = value
        End Set
    End Property

    Public Property ideTabRubr() As String
        Get
            ideTabRubr = mideTabRubr
        End Get

        Set(value As String)
            mideTabRubr = value
        End Set
    End Property

    Public Property vrRubr() As Double
        Get
            vrRubr = mvrRubr
        End Get

        Set(value As Double)
            mvrRubr = value
        End Set
    End Property


    ''' <summary>
    ''' Assigning a connection also switches mTotalSet to True. A caller who wants a single-row
    ''' MontaSet must therefore set TotalSet to False after this property, not before.
    ''' </summary>
    Public Property BDConexao() As Connection
        Get
            BDConexao = mCnx
        End Get

        Set(value As Connection)
            mCnx = New ConnectionClass 'cria um novo objeto
            mCnx = value 'Preenche com o conteudo passado
            mTotalSet = True
        End Set
    End Property

    Public ReadOnly Property Retorno() As Short
        Get
            Retorno = mRetorno
        End Get
    End Property


    Public WriteOnly Property TotalSet() As Boolean
        Set(value As Boolean)
            mTotalSet = value
        End Set
    End Property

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

    ''' <summary>
    ''' Opens mDset for the key held in the fields and loads the first matching row into them, so
    ''' after a successful call the properties reflect the database rather than what the caller set.
    ''' Without a connection or BDClasse it shows an error and sets Retorno to 2.
    ''' </summary>
    Public Sub MontaSet()
        Dim sSQL As String = ""
        On Error GoTo Trata_Erro

        'Verificacoes iniciais
        If mCnx Is Nothing Then
            'Conexao não definida (erro de programacao)
            oErr.CR_ExibeErros(1002, "", 16, "Método: MontaSet", 1)
            mRetorno = 2
            Exit Sub
        End If

        If mTipoBanco = -1 Then
            oErr.CR_ExibeErros(1020, "", 16, "Método: MontaSet", 1)
            mRetorno = 2
            Exit Sub
        End If

        'Monta SQL
        FechaRecordset(mDset)
        mDset = Nothing
        mDset = New RecordsetClass

        ' Each value is concatenated with a marker chosen by its field type: $[...] for strings, %
        ' for Integer and Short, # for the Double, @ for the date. CR_Traduz turns that text into
        ' the final SQL; for example, CodPessoa 15 becomes " AND CodPessoa = %15" before
        ' translation.
        sSQL = "SELECT * FROM ESO_S1207_BEN_PREV_REC_ITENS"
        sSQL &= " WHERE "
        sSQL = sSQL & " DataGeracao = @" & mDataGeracao
        sSQL &= " AND HoraGeracao =$[" & mHoraGeracao & "]"
        sSQL &= " AND CodEmpresa =$[" & mCodEmpresa & "]"
        sSQL &= " AND Competencia = %" & mCompetencia
        sSQL &= " AND cpfTrab =$[" & mcpfTrab & "]"
        sSQL &= " AND ideRecPgto =$[" & mideRecPgto & "]"
        sSQL &= " AND CodPessoa = %" & mCodPessoa
        ' Single-row mode filters on the full nine-column key. Total mode leaves the last two key
        ' parts open and sorts rows by ideChaveLocal then codRubr, which is the order in which
        ' LeProximo delivers them.
        If Not mTotalSet Then
            sSQL &= " AND ideChaveLocal =$[" & mideChaveLocal & "]"
            sSQL &= " AND codRubr =$[" & mcodRubr & "]"
        Else
            sSQL = sSQL & " Order By ideChaveLocal, codRubr ASC"
        End If

        With oSQL
            ' If translation fails, the generated text is shown with the message and Retorno
            ' becomes 2, while mDset stays the new recordset that was never opened.
            If .CR_Traduz(sSQL, False) Then
                mDset = mCnx.Execute(.CR_SQLGerado, , 0)
            Else
                oErr.CR_ExibeErros(1019, .CR_MsgErro & vbCrLf & .CR_SQLGerado, 16, "Método: MontaSet", 0)
                mRetorno = 2
                Exit Sub
            End If
        End With

        'Verifica se achou algum registro
        If mDset.EOF Then
            mRetorno = 1
            Exit Sub
        End If

        'Atualiza propriedades
        sMoveDados()

        Exit Sub

Trata_Erro:
        oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Método: MontaSet", 0)
        mRetorno = 2
    End Sub

    ''' <summary>
    ''' Checks whether a row with exactly the nine key fields exists, without loading any column
    ''' into the fields. The answer is returned and stored in mChaveExiste and mBuscaChave for
    ''' Salva. Retorno is not touched, so callers must read the return value.
    ''' </summary>
    Public Function BuscaChave() As Boolean
        Dim RR As Recordset
        Dim sSQL As String = ""

        On Error GoTo Trata_Erro

        mBuscaChave = False
        BuscaChave = False

        'Validações de Segurança
        If mCnx Is Nothing Then
            'Conexao não definida (erro de programacao)
            oErr.CR_ExibeErros(1002, "", 16, "Método: BuscaChave", 1)
            Exit Function
        End If

        If mTipoBanco = -1 Then
            oErr.CR_ExibeErros(1020, "", 16, "Método: BuscaChave", 1)
            Exit Function
        End If

        'Monta SQL 
        sSQL = "SELECT * FROM ESO_S1207_BEN_PREV_REC_ITENS"
        sSQL &= " WHERE "
        sSQL = sSQL & " DataGeracao = @" & mDataGeracao
        sSQL &= " AND HoraGeracao =$[" & mHoraGeracao & "]"
        sSQL &= " AND CodEmpresa =$[" & mCodEmpresa & "]"
        sSQL &= " AND Competencia = %" & mCompetencia
        sSQL &= " AND cpfTrab =$[" & mcpfTrab & "]"
        sSQL &= " AND ideRecPgto =$[" & mideRecPgto & "]"
        sSQL &= " AND ideChaveLocal =$[" & mideChaveLocal & "]"
        sSQL &= " AND CodPessoa = %" & mCodPessoa
        sSQL &= " AND codRubr =$[" & mcodRubr & "]"
        With oSQL
            If .CR_Traduz(sSQL, False) Then
                RR = mCnx.Execute(.CR_SQLGerado, , 0)
            Else
                oErr.CR_ExibeErros(1019, .CR_MsgErro & vbCrLf & .CR_SQLGerado, 16, "Método: BuscaChave", 0)
                ' A failed translation jumps to Fim with mBuscaChave still False, so a following
                ' Salva is refused.
                GoTo Fim
            End If
        End With

        If RR.EOF Then
            mChaveExiste = False
            BuscaChave = False
        Else
            mChaveExiste = True
            BuscaChave = True
        End If

        ' Set only after the query has run, which is what lets Salva rely on mChaveExiste.
        mBuscaChave = True

Fim:
        FechaRecordset(RR)
        RR = Nothing
        Exit Function

' Errors are shown and both flags end False, and Resume Fim still runs the recordset cleanup.
Trata_Erro:
        oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Método: BuscaChave", 0)
        mBuscaChave = False
        BuscaChave = False
        Resume Fim
    End Function

    ''' <summary>
    ''' pModo 1 means insert and any other value means update. The mode is checked against the last
    ''' BuscaChave, so inserting an existing key or updating a missing one is rejected with Retorno
    ''' 2 before any SQL is built. Example: BuscaChave found the row and pModo is 2, so iAcao
    ''' becomes 0 and an UPDATE is built.
    ''' </summary>
    Public Sub Salva(ByVal pModo As Short)
        Dim sSQL As String = ""
        Dim iAcao As Short

        On Error GoTo Trata_Erro
        'Validações de Segurança
        If Not mBuscaChave Then
            oErr.CR_ExibeErros(1024, "", 16, "Método: Salva", 1)
            mRetorno = 2
            Exit Sub
        End If

        If mChaveExiste Then
            If pModo = 1 Then
                oErr.CR_ExibeErros(15, "", 16, "Método: Salva", 0)
                mRetorno = 2
                Exit Sub
            Else
                iAcao = 0
            End If
        Else
            If pModo <> 1 Then
                oErr.CR_ExibeErros(45, "", 16, "Método: Salva", 0)
                mRetorno = 2
                Exit Sub
            Else
                iAcao = 1
            End If
        End If


' The error handler can resume here, which rebuilds and re-runs the statement from the current
' field values.
MontaSQL:
        'Montagem do Insert ou Update da tabela
        If iAcao = 1 Then '  Acao = Incluir
            sSQL = "INSERT INTO ESO_S1207_BEN_PREV_REC_ITENS("
            sSQL = sSQL & "DataGeracao,"
            sSQL = sSQL & "HoraGeracao,"
            sSQL = sSQL & "CodEmpresa,"
            sSQL = sSQL & "Competencia,"
            sSQL = sSQL & "cpfTrab,"
            sSQL = sSQL & "ideRecPgto,"
            sSQL = sSQL & " ideEstabLotTpInsc,"
            sSQL = sSQL & "ideEstabLotNrInsc,"
            sSQL = sSQL & "ideChaveLocal,"
            sSQL = sSQL & "CodPessoa,"
            sSQL = sSQL & "matricula,"
            sSQL = sSQL & "codRubr,"
            sSQL = sSQL & "ideTabRubr,"
            sSQL = sSQL & "vrRubr)"
            sSQL = sSQL & " VALUES ("
            ' Only DataGeracao can become NULL, and only when its trimmed text is empty. Every
            ' other value is sent as it is, so empty strings and zeros are stored rather than
            ' NULL.
            If Trim(mDataGeracao) = "" Then
                sSQL &= "NULL,"
            Else
                sSQL &= "@" & mDataGeracao & ","
            End If
            sSQL = sSQL & "$[" & mHoraGeracao & "],"
            sSQL = sSQL & "$[" & mCodEmpresa & "],"
            sSQL = sSQL & "%" & mCompetencia & ","
            sSQL = sSQL & "$[" & mcpfTrab & "],"
            sSQL = sSQL & "$[" & mideRecPgto & "],"
            sSQL = sSQL & "%" & mideEstabLotTpInsc & ","
            sSQL = sSQL & "$[" & mideEstabLotNrInsc & "],"
            sSQL = sSQL & "$[" & mideChaveLocal & "],"
            sSQL = sSQL & "%" & mCodPessoa & ","
            sSQL = sSQL & "$[" & mmatricula & "],"
            sSQL = sSQL & "$[" & mcodRubr & "],"
            sSQL = sSQL & "$[" & mideTabRubr & "],"
            sSQL = sSQL & "#" & mvrRubr & ")"
        Else 'Acao = Alterar
            ' The update changes only the five non-key columns and finds the row by the same nine
            ' key fields BuscaChave checked, so key values cannot be changed through Salva.
            sSQL = "UPDATE ESO_S1207_BEN_PREV_REC_ITENS SET "
            sSQL = sSQL & " ideEstabLotTpInsc = %" & mideEstabLotTpInsc & ","
            sSQL = sSQL & "ideEstabLotNrInsc =$[" & mideEstabLotNrInsc & "],"
            sSQL = sSQL & "matricula =$[" & mmatricula & "],"
            sSQL = sSQL & "ideTabRubr =$[" & mideTabRubr & "],"
            sSQL = sSQL & "vrRubr = #" & mvrRubr
            sSQL &= " WHERE "
            sSQL = sSQL & " DataGeracao = @" & mDataGeracao
            sSQL &= " AND HoraGeracao =$[" & mHoraGeracao & "]"
            sSQL &= " AND CodEmpresa =$[" & mCodEmpresa & "]"
            sSQL &= " AND Competencia = %" & mCompetencia
            sSQL &= " AND cpfTrab =$[" & mcpfTrab & "]"
            sSQL &= " AND ideRecPgto =$[" & mideRecPgto & "]"
            sSQL &= " AND ideChaveLocal =$[" & mideChaveLocal & "]"
            sSQL &= " AND CodPessoa = %" & mCodPessoa
            sSQL &= " AND codRubr =$[" & mcodRubr & "]"
        End If

        'Executa SQL Gerado
        With oSQL
            If .CR_Traduz(sSQL, False) Then
                mCnx.Execute(.CR_SQLGerado, , -1)
            Else
                oErr.CR_ExibeErros(1019, .CR_MsgErro & vbCrLf & .CR_SQLGerado, 16, "Método: Salva", 0)
                mRetorno = 2
                Exit Sub
            End If
        End With

        mRetorno = 0

Fim:
        Exit Sub


Trata_Erro:
        ' When CR_ExibeErros returns 4, the statement is rebuilt and executed again from MontaSQL,
        ' and this repeats for as long as the answer is 4. Any other answer ends with Retorno 2.
        If oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Método: Salva", 0) = 4 Then
            Resume MontaSQL
        End If
        mRetorno = 2
        Resume Fim
    End Sub

    ''' <summary>
    ''' Copies the current row of mDset into the fields, turning NULL into an empty string for text
    ''' and date columns and into 0 for numeric ones. Sets Retorno to 0, or to 1 when there is no
    ''' current row.
    ''' </summary>
    Private Sub sMoveDados()
        On Error GoTo Trata_Erro

        If mDset Is Nothing Then
            mRetorno = 1
            Exit Sub
        End If

        If mDset.EOF Then
            mRetorno = 1
            Exit Sub
        End If

        If VB6VariantMethods.IsNull6(mDset.Fields("DataGeracao").Value) Then mDataGeracao = "" Else mDataGeracao = mDset.Fields("DataGeracao").Value
        If VB6VariantMethods.IsNull6(mDset.Fields("HoraGeracao").Value) Then mHoraGeracao = "" Else mHoraGeracao = mDset.Fields("HoraGeracao").Value
        If VB6VariantMethods.IsNull6(mDset.Fields("CodEmpresa").Value) Then mCodEmpresa = "" Else mCodEmpresa = mDset.Fields("CodEmpresa").Value
        If VB6VariantMethods.IsNull6(mDset.Fields("Competencia").Value) Then mCompetencia = 0 Else mCompetencia = mDset.Fields("Competencia").Value
        If VB6VariantMethods.IsNull6(mDset.Fields("cpfTrab").Value) Then mcpfTrab = "" Else mcpfTrab = mDset.Fields("cpfTrab").Value
        If VB6VariantMethods.IsNull6(mDset.Fields("ideRecPgto").Value) Then mideRecPgto = "" Else mideRecPgto = mDset.Fields("ideRecPgto").Value
        If VB6VariantMethods.IsNull6(mDset.Fields("ideEstabLotTpInsc").Value) Then mideEstabLotTpInsc = 0 Else mideEstabLotTpInsc = mDset.Fields("ideEstabLotTpInsc").Value
        If VB6VariantMethods.IsNull6(mDset.Fields("ideEstabLotNrInsc").Value) Then mideEstabLotNrInsc = "" Else mideEstabLotNrInsc = mDset.Fields("ideEstabLotNrInsc").Value
        If VB6VariantMethods.IsNull6(mDset.Fields("ideChaveLocal").Value) Then mideChaveLocal = "" Else mideChaveLocal = mDset.Fields("ideChaveLocal").Value
        If VB6VariantMethods.IsNull6(mDset.Fields("CodPessoa").Value) Then mCodPessoa = 0 Else mCodPessoa = mDset.Fields("CodPessoa").Value
        If VB6VariantMethods.IsNull6(mDset.Fields("matricula").Value) Then mmatricula = "" Else mmatricula = mDset.Fields("matricula").Value
        If VB6VariantMethods.IsNull6(mDset.Fields("codRubr").Value) Then mcodRubr = "" Else mcodRubr = mDset.Fields("codRubr").Value
        If VB6VariantMethods.IsNull6(mDset.Fields("ideTabRubr").Value) Then mideTabRubr = "" Else mideTabRubr = mDset.Fields("ideTabRubr").Value
        ' vrRubr passes through oLib.CR_fFormataValor before CDbl, so the stored Double is that
        ' formatter's output converted back to a number.
        If VB6VariantMethods.IsNull6(mDset.Fields("vrRubr").Value) Then mvrRubr = 0 Else mvrRubr = CDbl(oLib.CR_fFormataValor(mDset.Fields("vrRubr").Value))

        mRetorno = 0
        Exit Sub

Trata_Erro:
        oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Método: MoveDados", 0)
        mRetorno = 2
    End Sub

    ''' <summary>
    ''' Deletes by the full nine-column key without checking the connection or calling BuscaChave
    ''' first; a missing connection surfaces as a runtime error through Trata_Erro. Retorno is 0
    ''' whenever the statement runs, whether or not a row matched.
    ''' </summary>
    Public Sub Exclui()
        Dim sSQL As String = ""

        On Error GoTo Trata_Erro

        'Montagem do Delete
        sSQL = "DELETE FROM ESO_S1207_BEN_PREV_REC_ITENS"
        sSQL &= " WHERE "
        sSQL = sSQL & " DataGeracao = @" & mDataGeracao
        sSQL &= " AND HoraGeracao =$[" & mHoraGeracao & "]"
        sSQL &= " AND CodEmpresa =$[" & mCodEmpresa & "]"
        sSQL &= " AND Competencia = %" & mCompetencia
        sSQL &= " AND cpfTrab =$[" & mcpfTrab & "]"
        sSQL &= " AND ideRecPgto =$[" & mideRecPgto & "]"
        sSQL &= " AND ideChaveLocal =$[" & mideChaveLocal & "]"
        sSQL &= " AND CodPessoa = %" & mCodPessoa
        sSQL &= " AND codRubr =$[" & mcodRubr & "]"
        'Executa SQL Gerado
        With oSQL
            If .CR_Traduz(sSQL, False) Then
                mCnx.Execute(.CR_SQLGerado, , -1)
            Else
                oErr.CR_ExibeErros(1019, .CR_MsgErro & vbCrLf & .CR_SQLGerado, 16, "Método: Exclui", 0)
                mRetorno = 2
                Exit Sub
            End If
        End With

        mRetorno = 0
        Exit Sub

Trata_Erro:
        oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Método: Exclui", 0)
        mRetorno = 2
    End Sub

    ''' <summary>
    ''' Advances mDset one row and reloads the fields, so it is meant to follow MontaSet. At the end
    ''' of the set it returns 1, and the fields keep the last row read.
    ''' </summary>
    Sub LeProximo()
        On Error GoTo Trata_Erro

        'Se Não tem dataset montado avisa e abandona
        If mDset Is Nothing Then
            mRetorno = 1
            Exit Sub
        End If

        mDset.MoveNext()

        If mDset.EOF Then
            mRetorno = 1
            Exit Sub

        End If

        'Atualiza propriedades
        sMoveDados()
        Exit Sub

Trata_Erro:
        oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Método: LeProximo", 0)
        mRetorno = 2
    End Sub

    Private Sub Class_Initialize_VB6()
    End Sub

    ''' <summary>
    ''' Closes the recordset and drops both references. The connection belongs to the caller and is
    ''' only released from this object here, not closed.
    ''' </summary>
    Private Sub Class_Terminate_VB6()
        'Destroi variaveis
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
    ''' Runs the shared cleanup, then stops the garbage collector from finalizing the object again.
    ''' </summary>
    Public Overloads Sub Dispose() Implements System.IDisposable.Dispose
        Dispose(True)
        ' Use SupressFinalize in case a subclass
        ' implements a finalizer.
        GC.SuppressFinalize(Me)
    End Sub
    ''' <summary>
    ''' The disposing flag is ignored, so the same cleanup runs whatever value is passed.
    ''' </summary>
    Protected Overridable Overloads Sub Dispose(ByVal disposing As Boolean)
        Class_Terminate_VB6()
    End Sub
End Class
