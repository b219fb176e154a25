''' <summary>
''' Holds one row of the ESO_S1207_BEN_PREV_REC table in private fields and reads, checks, writes
''' and deletes it through an ADO connection the caller supplies. Callers fill the key properties
''' and then take one of three paths. MontaSet and LeProximo walk the matching rows, and sMoveDados
''' copies each row into the fields. BuscaChave followed by Salva inserts or updates a row, and
''' Exclui deletes one. Every statement is built as text, passed to oSQL.CR_Traduz, and only its
''' CR_SQLGerado result is executed. MontaSet, LeProximo, Salva and Exclui report through Retorno: 0
''' for success, 1 for no row or end of set, and 2 for an error already shown by oErr.CR_ExibeErros.
''' </summary>
Friend Class o77EsoS1207BnPrvRec
    
    Implements IDisposable

    Const ctObj = "o77EsoS1207BnPrvRec"

    ''' <summary>
    ''' True when the last completed BuscaChave found a row matching the full seven-column key;
    ''' Salva reads it to decide between insert and update.
    ''' </summary>
    Private mChaveExiste As Boolean
    ''' <summary>
    ''' True only after BuscaChave ran its query to the end without error; Salva refuses to do
    ''' anything while it is False, so BuscaChave must come first.
    ''' </summary>
    Private mBuscaChave As Boolean
    Private mCnx As ADODB.Connection
    Private mDset As ADODB.Recordset
    ''' <summary>
    ''' Result code of the last MontaSet, LeProximo, Salva or Exclui: 0 means success, 1 means no
    ''' row or end of set, 2 means an error that has already been displayed.
    ''' </summary>
    Private mRetorno As Short
    ''' <summary>
    ''' When True, MontaSet leaves ideRecPgto and CodPessoa out of its filter and orders by
    ''' ideRecPgto, returning every row for the other five key columns.
    ''' </summary>
    Private mTotalSet As Boolean
    Private mOrdemSet As Short
    ''' <summary>
    ''' New sets this to -1. MontaSet and BuscaChave reject that value, so BDClasse has to be
    ''' assigned before either is called.
    ''' </summary>
    Private mTipoBanco As Short
    ''' <summary>
    ''' Typed Object because it holds either the column's value or "" when the column was NULL; on
    ''' insert Salva writes NULL when it trims to "".
    ''' </summary>
    Private mDataGeracao As Object
    Private mHoraGeracao As String
    Private mCodEmpresa As String
    Private mCompetencia As Integer
    Private mcpfTrab As String
    Private mideRecPgto As String
    Private mCodPessoa As Integer
    Private mmatricula As String
    Private mvrRec As Double
    Private mESTipoCategoria As Short
    Private mESTipoVinculo As Short
    Private mtpBenef As String
    Private mnrBenef As String
    ''' <summary>
    ''' Same convention as mDataGeracao: "" after a NULL read. Insert writes NULL when it trims to
    ''' "", while update writes NULL whenever IsDate6 rejects it.
    ''' </summary>
    Private mdtPgto As Object
    Private mMatrESocial As String

    Public Property vrRec() As Double
        Get
            vrRec = mvrRec
        End Get
        Set(ByVal Value As Double)
            mvrRec = Value
        End Set
    End Property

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

    Public Property ideRecPgto() As String
        Get
            ideRecPgto = mideRecPgto
        End Get
        Set(ByVal Value As String)
            mideRecPgto = Value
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

    Public Property tpBenef() As String
        Get
            tpBenef = mtpBenef
        End Get
        Set(ByVal Value As String)
            mtpBenef = Value
        End Set
    End Property

    Public Property nrBenef() As String
        Get
            nrBenef = mnrBenef
        End Get
        Set(ByVal Value As String)
            mnrBenef = Value
        End Set
    End Property

    Public Property dtPgto() As Object
        Get
            dtPgto = mdtPgto
        End Get
        Set(ByVal Value As Object)
            mdtPgto = Value
        End Set
    End Property

    Public Property MatrESocial() As String
        Get
            MatrESocial = mMatrESocial
        End Get
        Set(ByVal Value As String)
            mMatrESocial = Value
        End Set
    End Property

    Public Property BDConexao() As ADODB.Connection
        Get
            BDConexao = mCnx
        End Get
        Set(ByVal Value As ADODB.Connection)
            mCnx = New ADODB.Connection
            mCnx = Value
            ' Assigning a connection also switches TotalSet on. A caller that wants MontaSet to
            ' return only the single row with the full key must set TotalSet to False after
            ' setting BDConexao, not before.
            mTotalSet = True
        End Set
    End Property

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
    ''' Opens the result set that LeProximo later walks and loads its first row into the fields. The
    ''' connection and BDClasse must be set first, or Retorno becomes 2 without any query being run.
    ''' </summary>
    Public Sub MontaSet()

        On Error GoTo Trata_Erro

        Dim SQLTxt As String
        SQLTxt = ""

        If mCnx Is Nothing Then
            Call oErr.CR_ExibeErros(1002, "", vbCritical + vbOKOnly, "Método: MontaSet", 1)
            mRetorno = 2
            Exit Sub
        End If

        If mTipoBanco = -1 Then
            Call oErr.CR_ExibeErros(1020, "", vbCritical + vbOKOnly, "Método: MontaSet", 1)
            mRetorno = 2
            Exit Sub
        End If

        ' Any set left by an earlier MontaSet is closed before a new query replaces it, so
        ' LeProximo always advances through the latest result.
        FechaRecordset(mDset)
        mDset = Nothing
        mDset = New ADODB.Recordset

        SQLTxt = "SELECT * FROM ESO_S1207_BEN_PREV_REC"
        SQLTxt = SQLTxt & " WHERE "
        SQLTxt = SQLTxt & " DataGeracao = @" & mDataGeracao
        SQLTxt = SQLTxt & " AND HoraGeracao =$[" & mHoraGeracao & "]"
        SQLTxt = SQLTxt & " AND CodEmpresa =$[" & mCodEmpresa & "]"
        SQLTxt = SQLTxt & " AND Competencia = %" & mCompetencia
        SQLTxt = SQLTxt & " AND cpfTrab =$[" & mcpfTrab & "]"
        ' Example: with TotalSet True and three rows whose ideRecPgto values are A, B and C,
        ' MontaSet loads A, two LeProximo calls load B and C, and a third gives Retorno 1.
        If Not mTotalSet Then
            SQLTxt = SQLTxt & " AND ideRecPgto = $[" & mideRecPgto & "]"
            SQLTxt = SQLTxt & " AND CodPessoa = %" & mCodPessoa
        Else
            SQLTxt = SQLTxt & " ORDER BY ideRecPgto ASC"
        End If

        With oSQL
            If .CR_Traduz(SQLTxt, False) Then
                mDset = mCnx.Execute(.CR_SQLGerado, Options:=0)
            Else
                Call oErr.CR_ExibeErros(1019, .CR_MsgErro & vbNewLine & .CR_SQLGerado, vbCritical + vbOKOnly, "Método: MontaSet", 0)
                mRetorno = 2
                Exit Sub
            End If
        End With

        ' An empty result gives Retorno 1 and leaves every field with the values it had before the
        ' call.
        If mDset.EOF Then
            mRetorno = 1
            Exit Sub
        Else
            ' sMoveDados sets Retorno to 0 after copying the first row.
            Call sMoveDados()
        End If

        Exit Sub

Trata_Erro:

        Call oErr.CR_ExibeErros(Err.Number, Err.Description, vbCritical + vbOKOnly, "Método: MontaSet", 0)
        mRetorno = 2

    End Sub

    ''' <summary>
    ''' Returns True when a row exists with all seven key values, and records the outcome in
    ''' mChaveExiste and mBuscaChave for Salva. It does not change Retorno.
    ''' </summary>
    Public Function BuscaChave() As Boolean

        On Error GoTo Trata_Erro

        Dim SQLTxt As String

        SQLTxt = ""

        ' Both flags are cleared before the checks, so a missing connection or database type
        ' leaves Salva blocked.
        mBuscaChave = False
        BuscaChave = False

        If mCnx Is Nothing Then
            Call oErr.CR_ExibeErros(1002, "", vbCritical + vbOKOnly, "Método: BuscaChave", 1)
            Exit Function
        End If

        If mTipoBanco = -1 Then
            Call oErr.CR_ExibeErros(1020, "", vbCritical + vbOKOnly, "Método: BuscaChave", 1)
            Exit Function
        End If

        SQLTxt = "SELECT * FROM ESO_S1207_BEN_PREV_REC"
        SQLTxt = SQLTxt & " WHERE "
        SQLTxt = SQLTxt & " DataGeracao = @" & mDataGeracao
        SQLTxt = SQLTxt & " AND HoraGeracao =$[" & mHoraGeracao & "]"
        SQLTxt = SQLTxt & " AND CodEmpresa =$[" & mCodEmpresa & "]"
        SQLTxt = SQLTxt & " AND Competencia = %" & mCompetencia
        SQLTxt = SQLTxt & " AND cpfTrab =$[" & mcpfTrab & "]"
        SQLTxt = SQLTxt & " AND ideRecPgto =$[" & mideRecPgto & "]"
        SQLTxt = SQLTxt & " AND CodPessoa = %" & mCodPessoa

        Dim RDsetBK As ADODB.Recordset

        With oSQL
            If .CR_Traduz(SQLTxt, False) Then
                RDsetBK = mCnx.Execute(.CR_SQLGerado, Options:=0)
            Else
                Call oErr.CR_ExibeErros(1019, .CR_MsgErro & vbNewLine & .CR_SQLGerado, vbCritical + vbOKOnly, "Método: BuscaChave", 0)
                GoTo Sai_Funcao
            End If
        End With

        ' Only EOF is tested, so the result is the same whether one or several rows match.
        If RDsetBK.EOF Then
            mChaveExiste = False
            BuscaChave = False
        Else
            mChaveExiste = True
            BuscaChave = True
        End If

        ' Reached only when the query ran, which is what lets Salva trust mChaveExiste.
        mBuscaChave = True

' Three paths reach this label: success, a failed translation, and the error handler through
' Resume. The lookup set is released on every path.
Sai_Funcao:

        FechaRecordset(RDsetBK)
        RDsetBK = Nothing

        Exit Function

Trata_Erro:

        Call oErr.CR_ExibeErros(Err.Number, Err.Description, vbCritical + vbOKOnly, "Método: BuscaChave", 0)
        mBuscaChave = False
        BuscaChave = False
        Resume Sai_Funcao

    End Function

    ''' <summary>
    ''' pModo 1 requests an insert and any other value requests an update. The request must match
    ''' what the last BuscaChave found.
    ''' </summary>
    Public Sub Salva(ByVal pModo As Short)

        On Error GoTo Trata_Erro

        Dim SQLTxt As String

        SQLTxt = ""

        If Not mBuscaChave Then
            Call oErr.CR_ExibeErros(1024, "", vbCritical + vbOKOnly, "Método: Salva", 1)
            mRetorno = 2
            Exit Sub
        End If

        Dim vModoSave As Short

        ' Insert requires that no row was found and update requires that one was. A mismatch is
        ' shown as error 45 or 15 and gives Retorno 2 without touching the table.
        If Not mChaveExiste Then
            If pModo = 1 Then
                vModoSave = 1
            Else
                Call oErr.CR_ExibeErros(45, "", vbCritical + vbOKOnly, "Método: Salva", vbOKOnly)
                mRetorno = 2
                Exit Sub
            End If
        Else
            If pModo = 1 Then
                Call oErr.CR_ExibeErros(15, "", vbCritical + vbOKOnly, "Método: Salva", vbOKOnly)
                mRetorno = 2
                Exit Sub
            Else
                vModoSave = 0
            End If
        End If

' The error handler resumes here, so the statement is rebuilt from the current field values and
' run again.
Monta_Comando:

        If vModoSave = 1 Then


            SQLTxt = "INSERT INTO ESO_S1207_BEN_PREV_REC("
            SQLTxt = SQLTxt & "DataGeracao,"
            SQLTxt = SQLTxt & "HoraGeracao,"
            SQLTxt = SQLTxt & "CodEmpresa,"
            SQLTxt = SQLTxt & "Competencia,"
            SQLTxt = SQLTxt & "cpfTrab,"
            SQLTxt = SQLTxt & "ideRecPgto,"
            SQLTxt = SQLTxt & "CodPessoa,"
            SQLTxt = SQLTxt & "matricula,"
            SQLTxt = SQLTxt & "vrRec,"
            SQLTxt = SQLTxt & "ESTipoCategoria,"
            SQLTxt = SQLTxt & "ESTipoVinculo,"
            SQLTxt = SQLTxt & "tpBenef,"
            SQLTxt = SQLTxt & "nrBenef,"
            SQLTxt = SQLTxt & "dtPgto,"
            SQLTxt = SQLTxt & "MatrESocial)"

            SQLTxt = SQLTxt & " VALUES ("
            ' An empty or blank DataGeracao becomes SQL NULL instead of being marked as a date.
            If Trim(mDataGeracao) = "" Then
                SQLTxt = SQLTxt & "NULL,"
            Else
                SQLTxt = SQLTxt & "@" & mDataGeracao & ","
            End If

            ' Text fields are wrapped in $[ ], integer fields follow %, vrRec follows # and date
            ' fields follow @. CR_Traduz receives these markers and turns them into the final
            ' statement.
            SQLTxt = SQLTxt & "$[" & mHoraGeracao & "],"
            SQLTxt = SQLTxt & "$[" & mCodEmpresa & "],"
            SQLTxt = SQLTxt & "%" & mCompetencia & ","
            SQLTxt = SQLTxt & "$[" & mcpfTrab & "],"
            SQLTxt = SQLTxt & "$[" & mideRecPgto & "],"
            SQLTxt = SQLTxt & "%" & mCodPessoa & ","
            SQLTxt = SQLTxt & "$[" & mmatricula & "],"
            SQLTxt = SQLTxt & "#" & mvrRec & ","
            SQLTxt = SQLTxt & "%" & mESTipoCategoria & ","
            SQLTxt = SQLTxt & "%" & mESTipoVinculo & ","
            SQLTxt = SQLTxt & "$[" & mtpBenef & "],"
            SQLTxt = SQLTxt & "$[" & mnrBenef & "],"
            If Trim(mdtPgto) = "" Then
                SQLTxt = SQLTxt & "NULL,"
            Else
                SQLTxt = SQLTxt & "@" & mdtPgto & ","
            End If

            SQLTxt = SQLTxt & "$[" & mMatrESocial & "])"
        Else

            ' The seven key columns appear only in the WHERE clause, so an update never changes a
            ' row's key; changing a key means Exclui followed by an insert.
            SQLTxt = "UPDATE ESO_S1207_BEN_PREV_REC SET "
            SQLTxt = SQLTxt & "matricula =$[" & mmatricula & "],"
            SQLTxt = SQLTxt & "vrRec = #" & mvrRec & ","
            SQLTxt = SQLTxt & "ESTipoCategoria = %" & mESTipoCategoria & ","
            SQLTxt = SQLTxt & "ESTipoVinculo = %" & mESTipoVinculo & ","
            SQLTxt = SQLTxt & "tpBenef =$[" & mtpBenef & "],"
            SQLTxt = SQLTxt & "nrBenef =$[" & mnrBenef & "],"
            ' Any value IsDate6 rejects, including "", is written as NULL here, whereas the insert
            ' branch only checks for blank text.
            If Not VBLibrary.VB6Methods.IsDate6(mdtPgto) Then
                SQLTxt = SQLTxt & "dtPgto = NULL,"
            Else
                SQLTxt = SQLTxt & "dtPgto = @" & mdtPgto & ","
            End If

            SQLTxt = SQLTxt & "MatrESocial =$[" & mMatrESocial & "]"
            SQLTxt = SQLTxt & " WHERE "
            SQLTxt = SQLTxt & " DataGeracao = @" & mDataGeracao
            SQLTxt = SQLTxt & " AND HoraGeracao =$[" & mHoraGeracao & "]"
            SQLTxt = SQLTxt & " AND CodEmpresa =$[" & mCodEmpresa & "]"
            SQLTxt = SQLTxt & " AND Competencia = %" & mCompetencia
            SQLTxt = SQLTxt & " AND cpfTrab =$[" & mcpfTrab & "]"
            SQLTxt = SQLTxt & " AND ideRecPgto =$[" & mideRecPgto & "]"
            SQLTxt = SQLTxt & " AND CodPessoa = %" & mCodPessoa
        End If

        With oSQL
            If .CR_Traduz(SQLTxt, False) Then
                mCnx.Execute(.CR_SQLGerado)
            Else
                Call oErr.CR_ExibeErros(1019, .CR_MsgErro & vbNewLine & .CR_SQLGerado, vbCritical + vbOKOnly, "Método: Salva", 0)
                mRetorno = 2
                Exit Sub
            End If
        End With

        ' Retorno 0 is set only after Execute returns without raising. The number of affected rows
        ' is not checked.
        mRetorno = 0

Sai_Funcao:

        Exit Sub

Trata_Erro:

        ' When CR_ExibeErros returns 4, the statement is rebuilt and executed again from
        ' Monta_Comando. Any other return gives Retorno 2.
        If oErr.CR_ExibeErros(Err.Number, Err.Description, vbCritical + vbOKOnly, "Método: Salva", 0) = 4 Then
            Resume Monta_Comando
        End If
        mRetorno = 2
        Resume Sai_Funcao

    End Sub

    ''' <summary>
    ''' Copies the current row of mDset into the fields. NULL text and date columns become "" and
    ''' NULL numeric columns become 0, so later string building never concatenates a DBNull.
    ''' </summary>
    Private Sub sMoveDados()

        On Error GoTo Trata_Erro

        ' A missing set or one already at EOF gives Retorno 1, and the fields keep their earlier
        ' values.
        If mDset Is Nothing Then
            mRetorno = 1
            Exit Sub
        Else
            If mDset.EOF Then
                mRetorno = 1
                Exit Sub
            End If
        End If

        If VBLibrary.VB6VariantMethods.IsNull6(mDset.Fields("DataGeracao").Value) Then
            mDataGeracao = ""
        Else
            mDataGeracao = mDset.Fields("DataGeracao").Value
        End If

        If VBLibrary.VB6VariantMethods.IsNull6(mDset.Fields("HoraGeracao").Value) Then
            mHoraGeracao = ""
        Else
            mHoraGeracao = mDset.Fields("HoraGeracao").Value
        End If

        If VBLibrary.VB6VariantMethods.IsNull6(mDset.Fields("CodEmpresa").Value) Then
            mCodEmpresa = ""
        Else
            mCodEmpresa = mDset.Fields("CodEmpresa").Value
        End If

        If VBLibrary.VB6VariantMethods.IsNull6(mDset.Fields("Competencia").Value) Then
            mCompetencia = 0
        Else
            mCompetencia = mDset.Fields("Competencia").Value
        End If

        If VBLibrary.VB6VariantMethods.IsNull6(mDset.Fields("cpfTrab").Value) Then
            mcpfTrab = ""
        Else
            mcpfTrab = mDset.Fields("cpfTrab").Value
        End If

        If VBLibrary.VB6VariantMethods.IsNull6(mDset.Fields("ideRecPgto").Value) Then
            mideRecPgto = ""
        Else
            mideRecPgto = mDset.Fields("ideRecPgto").Value
        End If

        If VBLibrary.VB6VariantMethods.IsNull6(mDset.Fields("CodPessoa").Value) Then
            mCodPessoa = 0
        Else
            mCodPessoa = mDset.Fields("CodPessoa").Value
        End If

        If VBLibrary.VB6VariantMethods.IsNull6(mDset.Fields("matricula").Value) Then
            mmatricula = ""
        Else
            mmatricula = mDset.Fields("matricula").Value
        End If

        If VBLibrary.VB6VariantMethods.IsNull6(mDset.Fields("vrRec").Value) Then
            mvrRec = 0
        Else
            ' vrRec is passed through oLib.CR_fFormataValor before being stored in the Double
            ' field, unlike the other numeric columns, which are assigned directly.
            mvrRec = oLib.CR_fFormataValor(mDset.Fields("vrRec").Value)
        End If

        If VBLibrary.VB6VariantMethods.IsNull6(mDset.Fields("ESTipoCategoria").Value) Then
            mESTipoCategoria = 0
        Else
            mESTipoCategoria = mDset.Fields("ESTipoCategoria").Value
        End If

        If VBLibrary.VB6VariantMethods.IsNull6(mDset.Fields("ESTipoVinculo").Value) Then
            mESTipoVinculo = 0
        Else
            mESTipoVinculo = mDset.Fields("ESTipoVinculo").Value
        End If

        If VBLibrary.VB6VariantMethods.IsNull6(mDset.Fields("tpBenef").Value) Then
            mtpBenef = ""
        Else
            mtpBenef = mDset.Fields("tpBenef").Value
        End If

        If VBLibrary.VB6VariantMethods.IsNull6(mDset.Fields("nrBenef").Value) Then
            mnrBenef = ""
        Else
            mnrBenef = mDset.Fields("nrBenef").Value
        End If

        If VBLibrary.VB6VariantMethods.IsNull6(mDset.Fields("dtPgto").Value) Then
            mdtPgto = ""
        Else
            mdtPgto = mDset.Fields("dtPgto").Value
        End If

        If VBLibrary.VB6VariantMethods.IsNull6(mDset.Fields("MatrESocial").Value) Then
            mMatrESocial = ""
        Else
            mMatrESocial = mDset.Fields("MatrESocial").Value
        End If

        ' Reached only after all fifteen columns were copied. An error partway leaves the earlier
        ' fields updated and the later ones unchanged, with Retorno 2.
        mRetorno = 0

Sai_Sub:

        Exit Sub

Trata_Erro:

        Call oErr.CR_ExibeErros(Err.Number, Err.Description, vbCritical + vbOKOnly, "Método: MoveDados", 0)
        mRetorno = 2

    End Sub

    ''' <summary>
    ''' Deletes by the same seven-column key that BuscaChave and Salva's update use. It checks
    ''' neither the connection nor the database type nor BuscaChave; a missing connection raises
    ''' inside Execute and ends as Retorno 2 through Trata_Erro.
    ''' </summary>
    Public Sub Exclui()

        On Error GoTo Trata_Erro

        Dim SQLTxt As String

        SQLTxt = "DELETE FROM ESO_S1207_BEN_PREV_REC"
        SQLTxt = SQLTxt & " WHERE "
        SQLTxt = SQLTxt & " DataGeracao = @" & mDataGeracao
        SQLTxt = SQLTxt & " AND HoraGeracao =$[" & mHoraGeracao & "]"
        SQLTxt = SQLTxt & " AND CodEmpresa =$[" & mCodEmpresa & "]"
        SQLTxt = SQLTxt & " AND Competencia = %" & mCompetencia
        SQLTxt = SQLTxt & " AND cpfTrab =$[" & mcpfTrab & "]"
        SQLTxt = SQLTxt & " AND ideRecPgto =$[" & mideRecPgto & "]"
        SQLTxt = SQLTxt & " AND CodPessoa = %" & mCodPessoa

        With oSQL
            If .CR_Traduz(SQLTxt, False) Then
                mCnx.Execute(.CR_SQLGerado)
            Else
                Call oErr.CR_ExibeErros(1019, .CR_MsgErro & vbNewLine & .CR_SQLGerado, vbCritical + vbOKOnly, "Método: Exclui", 0)
                mRetorno = 2
                Exit Sub
            End If
        End With

        ' Retorno 0 also results when no row matched, because the affected count is not examined.
        mRetorno = 0

        Exit Sub

Trata_Erro:

        Call oErr.CR_ExibeErros(Err.Number, Err.Description, vbCritical + vbOKOnly, "Método: Exclui", 0)
        mRetorno = 2

    End Sub

    ''' <summary>
    ''' Moves to the next row of the set opened by MontaSet. Retorno 1 marks the end or that no set
    ''' was opened. A failing MoveNext is shown and gives Retorno 2.
    ''' </summary>
    Public Sub LeProximo()

        On Error GoTo Trata_Erro

        If mDset Is Nothing Then
            mRetorno = 1
        Else
            ' The row loaded by MontaSet is already in the fields, so the cursor moves before EOF
            ' is tested to avoid reading that row twice.
            mDset.MoveNext()
            If mDset.EOF Then
                mRetorno = 1
            Else
                Call sMoveDados()
            End If
        End If
        Exit Sub

Trata_Erro:
        Call oErr.CR_ExibeErros(Err.Number, Err.Description, vbCritical + vbOKOnly, "Método: LeProximo", 0)
        mRetorno = 2
    End Sub

    Private Sub Class_Initialize_VB6()

    End Sub

    ''' <summary>
    ''' Closes the recordset and drops references. The connection belongs to the caller and is not closed here.
    ''' </summary>
    Private Sub Class_Terminate_VB6()

        On Error Resume Next

        FechaRecordset(mDset)
        mDset = Nothing
        mCnx = Nothing

    End Sub

    ''' <summary>
    ''' Text fields start as "" so that the SQL builders never concatenate Nothing. mTipoBanco
    ''' starts at -1 so that a missing BDClasse is detected.
    ''' </summary>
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
        mideRecPgto = ""
        mmatricula = ""
        mtpBenef = ""
        mnrBenef = ""
        mMatrESocial = ""
        Class_Initialize_VB6()
    End Sub

    ''' <summary>
    ''' The disposing flag is not consulted; both Dispose paths run Class_Terminate_VB6 in the same
    ''' way.
    ''' </summary>
    Protected Overridable Overloads Sub Dispose(ByVal disposing As Boolean)
        Class_Terminate_VB6()
    End Sub

#Region " IDisposable Support "
    Public Overloads Sub Dispose() Implements IDisposable.Dispose
        Dispose(True)
        GC.SuppressFinalize(Me)
    End Sub
#End Region
End Class
