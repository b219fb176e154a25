' Reads and writes rows of CAD_BENEF_PREVIDENCIA, whose key is cbpCodPessoa plus cbpNroSeqlBenef,
' and lists them joined with MATRICULA_EXTERNA. A caller first assigns BDConexao and BDClasse. To
' save, it fills the key and data properties, calls BuscaChave, then Salva. To list, it sets the
' filters and calls MontaSet, then LeProximo until Retorno becomes 1. Each statement is built as
' text with typed markers, passed to oSQL's CR_Traduz, and only the translated CR_SQLGerado is run
' on the connection. The private cbp fields hold one row: sMoveDados fills them from the open
' recordset and Salva writes them back.
Imports VBLibrary.VB6Methods
Imports VBLibrary.VB6VariantMethods

Friend Class o77CadBenefPrevid
    Implements IDisposable

    Const ctObj As String = "o77CadBenefPrevid"

    ''' <summary>
    ''' Set by BuscaChave to say whether the key row was found; Salva uses it to pick INSERT or
    ''' UPDATE.
    ''' </summary>
    Private mChaveExiste As Boolean = False
    ''' <summary>
    ''' Turns True only when BuscaChave's query ran to the end without error, and Salva refuses to
    ''' run while it is False; nothing in the class clears it after a save.
    ''' </summary>
    Private mBuscaChave As Boolean = False
    ''' <summary>
    ''' Holds the caller's connection; every query and command in the class runs on it.
    ''' </summary>
    Private mCnx As ADODB.Connection = Nothing
    ''' <summary>
    ''' Recordset opened by MontaSet and advanced by LeProximo; sMoveDados copies its current row
    ''' into the fields.
    ''' </summary>
    Private mDset As ADODB.Recordset = Nothing
    ''' <summary>
    ''' Result of the last MontaSet, Salva, Exclui, sMoveDados or LeProximo: 0 done, 1 no row, 2
    ''' error; BuscaChave and ProximoRegistro leave it unchanged.
    ''' </summary>
    Private mRetorno As Short
    ''' <summary>
    ''' False makes MontaSet fetch the single row for the current key, True runs the filtered and
    ''' ordered listing; because assigning BDConexao sets it True, TotalSet = False must be assigned
    ''' after the connection.
    ''' </summary>
    Private mTotalSet As Boolean
    ''' <summary>
    ''' 1 orders the listing by name, any other value by external registration number.
    ''' </summary>
    Private mOrdemSet As Short


    'Colunas da tabela CAD_BENEF_PREVIDENCIA
    Private mTipoBanco As Short = -1
    Private mcbpCodPessoa As Integer
    Private mcbpNroSeqlBenef As Short
    Private mcbpTipoBenef As String = ""
    Private mcbpNroBenef As String = ""
    ''' <summary>
    ''' Dates are Object so they can hold either a date read from the database or the empty string
    ''' that sMoveDados stores for NULL.
    ''' </summary>
    Private mcbpDataInicio As Object
    Private mcbpVlrBenef As Double
    Private mcbpPenMorteIdQuota As String = ""
    Private mcbpPenMorteCpfInst As String = ""
    Private mcbpDataAlteracao As Object
    Private mcbpDataFim As Object
    Private mcbpMotivoFim As String = ""

    'Propriedades para carga do recordset
    Private mCodEmpresa As String = ""
    Private mNroFilial As Short
    ''' <summary>
    ''' Selection bounds, read only in listing mode and only when mDataSelInicio is not empty;
    ''' mTipoEnquadramento decides which date column they filter.
    ''' </summary>
    Private mDataSelInicio As Object
    Private mDataSelFinal As Object

    ''' <summary>
    ''' Filled from MATRICULA_EXTERNA columns by sMoveDados, so they have values only after MontaSet
    ''' or LeProximo loaded a row.
    ''' </summary>
    Private mNroMatrExterno As Integer
    Private mNomeExtenso As String = ""

    ''' <summary>
    ''' 1 filters on cbpDataInicio, 2 on cbpDataAlteracao, any other value on cbpDataFim.
    ''' </summary>
    Private mTipoEnquadramento As Short

    Public WriteOnly Property DataSelInicio() As Object
        Set(ByVal Value As Object)
            mDataSelInicio = Value
        End Set
    End Property

    Public WriteOnly Property DataSelFinal() As Object
        Set(ByVal Value As Object)
            mDataSelFinal = Value
        End Set
    End Property

    Public WriteOnly Property CodEmpresa() As String
        Set(ByVal Value As String)
            mCodEmpresa = Value
        End Set
    End Property

    Public WriteOnly Property TipoEnquadramento() As Short
        Set(ByVal Value As Short)
            mTipoEnquadramento = Value
        End Set
    End Property

    Public WriteOnly Property NroFilial() As Short
        Set(ByVal Value As Short)
            mNroFilial = Value
        End Set
    End Property

    Public Property CodPessoa() As Integer
        Get
            CodPessoa = mcbpCodPessoa
        End Get
        Set(ByVal Value As Integer)
            mcbpCodPessoa = Value
        End Set
    End Property

    Public Property NroSeqlBenef() As Short
        Get
            NroSeqlBenef = mcbpNroSeqlBenef
        End Get
        Set(ByVal Value As Short)
            mcbpNroSeqlBenef = Value
        End Set
    End Property

    Public Property TipoBenef() As String
        Get
            TipoBenef = mcbpTipoBenef
        End Get
        Set(ByVal Value As String)
            mcbpTipoBenef = Value
        End Set
    End Property

    Public Property NroBenef() As String
        Get
            NroBenef = mcbpNroBenef
        End Get
        Set(ByVal Value As String)
            mcbpNroBenef = Value
        End Set
    End Property

    ''' <summary>
    ''' The Integer field is converted to String on read, e.g. 1234 comes back as "1234".
    ''' </summary>
    Public ReadOnly Property NroMatrExterno() As String
        Get
            NroMatrExterno = mNroMatrExterno
        End Get
    End Property

    Public ReadOnly Property NomeExtenso() As String
        Get
            NomeExtenso = mNomeExtenso
        End Get
    End Property

    Public Property DataInicio() As Object
        Get
            DataInicio = mcbpDataInicio
        End Get
        Set(ByVal Value As Object)
            mcbpDataInicio = Value
        End Set
    End Property

    Public Property VlrBenef() As Double
        Get
            VlrBenef = mcbpVlrBenef
        End Get
        Set(ByVal Value As Double)
            mcbpVlrBenef = Value
        End Set
    End Property

    Public Property PenMorteIdQuota() As String
        Get
            PenMorteIdQuota = mcbpPenMorteIdQuota
        End Get
        Set(ByVal Value As String)
            mcbpPenMorteIdQuota = Value
        End Set
    End Property

    Public Property PenMorteCpfInst() As String
        Get
            PenMorteCpfInst = mcbpPenMorteCpfInst
        End Get
        Set(ByVal Value As String)
            mcbpPenMorteCpfInst = Value
        End Set
    End Property

    Public Property DataAlteracao() As Object
        Get
            DataAlteracao = mcbpDataAlteracao
        End Get
        Set(ByVal Value As Object)
            mcbpDataAlteracao = Value
        End Set
    End Property

    Public Property DataFim() As Object
        Get
            DataFim = mcbpDataFim
        End Get
        Set(ByVal Value As Object)
            mcbpDataFim = Value
        End Set
    End Property

    Public Property MotivoFim() As String
        Get
            MotivoFim = mcbpMotivoFim
        End Get
        Set(ByVal Value As String)
            mcbpMotivoFim = Value
        End Set
    End Property


    'A propriedade de conexão atualiza também a variável que
    'indica se o total de conexões está setado
    Public Property BDConexao() As ADODB.Connection
        Get
            BDConexao = mCnx
        End Get
        Set(ByVal Value As ADODB.Connection)
            ' The fresh Connection is replaced at once by the caller's reference, so the class
            ' works on the caller's connection; the assignment also switches MontaSet to listing
            ' mode.
            mCnx = New ADODB.Connection
            mCnx = Value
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

    'Esta é obrigatória
    Public WriteOnly Property BDClasse() As Short
        Set(ByVal Value As Short)
            ' The initial -1 makes ProximoRegistro, MontaSet and BuscaChave stop before querying;
            ' any other value lets them run, and the value is not otherwise read here.
            mTipoBanco = Value
        End Set
    End Property

    ''' <summary>
    ''' Returns the next sequence number for mcbpCodPessoa as the highest cbpNroSeqlBenef plus one,
    ''' e.g. existing 1, 2 and 5 give 6; a person with no rows gets 1. When the database type is
    ''' unset or an error occurs it returns 0, the Integer default.
    ''' </summary>
    Public Function ProximoRegistro() As Integer

       On Error GoTo Trata_Erro

        Dim sSQL As String
        Dim RdoAux As ADODB.Recordset
        Dim ocSQL As CRSql80.CRSql
        Dim mErro As Short

        sSQL = ""

        If mTipoBanco = -1 Then

            MsgBox6("o77CadBenefPrevid:Tipo do Banco de Dados não informado!", _
                    vbOKOnly + vbCritical, _
                    "Método: ProximoRegistro")

            Exit Function

        End If

        sSQL = "SELECT Max(cbpNroSeqlBenef) as M" & " FROM CAD_BENEF_PREVIDENCIA"
        sSQL = sSQL & " WHERE "
        ' The % marker precedes numeric values, $[...] wraps text, @ precedes dates and # the
        ' Double value; CR_Traduz receives the text with these markers.
        sSQL = sSQL & " cbpCodPessoa =%" & mcbpCodPessoa

        ' The translation is checked first so that a statement CR_Traduz rejects is shown with its
        ' message and never sent to the database.
        ocSQL = oSQL
        If ocSQL.CR_Traduz(sSQL, False) Then
            RdoAux = mCnx.Execute(ocSQL.CR_SQLGerado, , 0)
        Else

            mErro = oErr.CR_ExibeErros(1019, ocSQL.CR_MsgErro & vbCrLf & ocSQL.CR_SQLGerado, _
                                       16, "Método: ProximoRegistro", 0)

            ' Goes straight to the cleanup, leaving the result at 0.
            GoTo Sai
        End If

        ocSQL = Nothing

        If RdoAux.EOF Then
            ProximoRegistro = 1
        Else

            If IsNull6(RdoAux.Fields("m").Value) Then
                ProximoRegistro = 1
            Else
                ' MAX over an empty set returns one row holding NULL rather than no row, which the
                ' IsNull6 check above turns into 1.
                ProximoRegistro = RdoAux.Fields("m").Value + 1
            End If

        End If

Sai:
        ' Trata_Erro also resumes here, so the auxiliary recordset is closed on both the success
        ' and the error path.
        FechaRecordset(RdoAux)
        RdoAux = Nothing
        Exit Function

Trata_Erro:
        mErro = oErr.CR_ExibeErros(Err().Number, Err().Description, _
                                   16, "Método: ProximoRegistro", 0)
        Resume Sai
    End Function

    Public WriteOnly Property OrdemSet() As Short
        Set(ByVal Value As Short)
            mOrdemSet = Value
        End Set
    End Property

    ''' <summary>
    ''' Loads mDset and copies its first row into the fields; the caller then repeats LeProximo
    ''' until Retorno is 1 to read the remaining rows.
    ''' </summary>
    Public Sub MontaSet()

        On Error GoTo Trata_Erro

        Dim sSQL As String
        Dim ocSQL As CRSql80.CRSql
        Dim mErro As Short

        sSQL = ""

        'Verifica se a Conexão foi configurada
        If mCnx Is Nothing Then
            mErro = oErr.CR_ExibeErros(1002, "", _
                                       16, "Método: MontaSet", 1)
            mRetorno = 2
            Exit Sub
        End If

        If mTipoBanco = -1 Then

            mErro = oErr.CR_ExibeErros(1020, "", _
                                       16, "Método: MontaSet", 1)
            mRetorno = 2
            Exit Sub

        End If

        ' Drops the reference to any recordset from an earlier call before opening the new one.
        mDset = Nothing
        mDset = New ADODB.Recordset

        sSQL = "SELECT *" & " FROM CAD_BENEF_PREVIDENCIA, MATRICULA_EXTERNA"
        sSQL = sSQL & " WHERE cbpCodPessoa = mteCodPessoa"
        ' The company filter is added in both modes, so even a key lookup finds nothing unless the
        ' person has a MATRICULA_EXTERNA row for CodEmpresa.
        sSQL = sSQL & " AND mteCodEmpresa = $[" & mCodEmpresa & "]"

        ' Key mode needs CodPessoa and NroSeqlBenef; listing mode ignores them and uses the branch
        ' filter, date range and order instead.
        If Not mTotalSet Then

            sSQL = sSQL & " AND cbpCodPessoa = %" & mcbpCodPessoa
            sSQL = sSQL & " AND cbpNroSeqlBenef = %" & mcbpNroSeqlBenef

        Else

            ' A branch of 0 means no branch filter, so every branch of the company is listed.
            If mNroFilial <> 0 Then
                sSQL = sSQL & " AND mteNroFilial = %" & mNroFilial
            End If

            ' Only the start date decides whether a date filter is added; the end date appears
            ' only inside the BETWEEN, so both bounds have to be set together.
            If mDataSelInicio <> "" Then

                If mTipoEnquadramento = 1 Then

                    sSQL = sSQL & " AND cbpDataInicio BETWEEN @" & mDataSelInicio
                    sSQL = sSQL & " AND @" & mDataSelFinal

                ElseIf mTipoEnquadramento = 2 Then

                    sSQL = sSQL & " AND cbpDataAlteracao BETWEEN @" & mDataSelInicio
                    sSQL = sSQL & " AND @" & mDataSelFinal

                Else

                    sSQL = sSQL & " AND cbpDataFim BETWEEN @" & mDataSelInicio
                    sSQL = sSQL & " AND @" & mDataSelFinal

                End If

            End If

            ' Person and sequence follow the main key so rows with the same name or registration
            ' still come out in a fixed order.
            If mOrdemSet = 1 Then
                sSQL = sSQL & " ORDER BY mteNomeExtenso ASC, mteCodPessoa ASC, cbpNroSeqlBenef ASC"
            Else
                sSQL = sSQL & " ORDER BY mteNroMatrExterno ASC, mteCodPessoa ASC, cbpNroSeqlBenef ASC"
            End If

        End If

        ocSQL = oSQL
        If ocSQL.CR_Traduz(sSQL, False) Then
            mDset = mCnx.Execute(ocSQL.CR_SQLGerado, , 0)
        Else

            mErro = oErr.CR_ExibeErros(1019, ocSQL.CR_MsgErro & vbCrLf & ocSQL.CR_SQLGerado, _
                                       16, "Método: MontaSet", 0)

            mRetorno = 2
            Exit Sub
        End If

        ocSQL = Nothing

        ' An empty result gives Retorno 1 and leaves the fields with whatever values they held
        ' before.
        If mDset.EOF Then
            mRetorno = 1
            Exit Sub
        End If

        Call sMoveDados()
        Exit Sub

Trata_Erro:
        mErro = oErr.CR_ExibeErros(Err().Number, Err().Description, _
                                   16, "Método: MontaSet", 0)
        mRetorno = 2
        Exit Sub
    End Sub


    ''' <summary>
    ''' Queries the row for the current key and stores in mChaveExiste whether it exists, returning
    ''' the same answer; Salva depends on the flags this method sets.
    ''' </summary>
    Public Function BuscaChave() As Boolean

        On Error GoTo Trata_Erro

        Dim sSQL As String
        Dim RdoAux As ADODB.Recordset
        Dim ocSQL As CRSql80.CRSql
        Dim mErro As Short

        sSQL = ""
        mBuscaChave = False
        BuscaChave = False

        'Verifica se a Conexão foi configurada
        If mCnx Is Nothing Then
            mErro = oErr.CR_ExibeErros(1002, "", _
                                       16, "Método: BuscaChave", 1)
            BuscaChave = False
            Exit Function
        End If

        If mTipoBanco = -1 Then
            mErro = oErr.CR_ExibeErros(1020, "", _
                                       16, "Método: BuscaChave", 1)
            BuscaChave = False
            Exit Function
        End If

        sSQL = "SELECT * FROM CAD_BENEF_PREVIDENCIA"
        sSQL = sSQL & " WHERE "
        sSQL = sSQL & " cbpCodPessoa = %" & mcbpCodPessoa
        sSQL = sSQL & " AND cbpNroSeqlBenef = %" & mcbpNroSeqlBenef

        ocSQL = oSQL
        If ocSQL.CR_Traduz(sSQL, False) Then
            RdoAux = mCnx.Execute(ocSQL.CR_SQLGerado, , 0)
        Else

            mErro = oErr.CR_ExibeErros(1019, ocSQL.CR_MsgErro & vbCrLf & ocSQL.CR_SQLGerado, _
                                       16, "Método: BuscaChave", 0)
            ' After a translation failure mBuscaChave stays False, so a following Salva is
            ' refused.
            GoTo Sai
        End If

        ocSQL = Nothing

        'se o recordset estiver vazio, nao existe o registro
        If RdoAux.EOF Then
            mChaveExiste = False
            BuscaChave = False
        Else
            mChaveExiste = True
            BuscaChave = True
        End If

        mBuscaChave = True

Sai:
        FechaRecordset(RdoAux)
        RdoAux = Nothing
        Exit Function

Trata_Erro:
        mErro = oErr.CR_ExibeErros(Err().Number, Err().Description, _
                                   16, "Método: BuscaChave", 0)
        mBuscaChave = False
        BuscaChave = False
        Resume Sai
    End Function

    ''' <summary>
    ''' pModo 1 inserts and any other value updates; the mode must agree with the last BuscaChave
    ''' result, e.g. pModo 1 on a found key, or an update on a missing key, ends with Retorno 2 and
    ''' no statement sent.
    ''' </summary>
    Public Sub Salva(ByVal pModo As Short)

        On Error GoTo Trata_Erro

        Dim sSQL As String
        Dim ocSQL As CRSql80.CRSql
        Dim sOpcao As Short
        Dim mErro As Short

        sSQL = ""

        'Verifica se a busca foi realizada
        If mBuscaChave = False Then
            mErro = oErr.CR_ExibeErros(1024, "", _
                                       16, "Método: Salva", 1)
            mRetorno = 2
            Exit Sub
        End If

        'verifica a existência do registro
        If mChaveExiste = False Then
            If pModo = 1 Then
                sOpcao = 1
            Else
                'update de um registro que nao existe
                mErro = oErr.CR_ExibeErros(45, "", _
                                           16, "Método: Salva", 0)

                mRetorno = 2
                Exit Sub
            End If
        Else
            If pModo = 1 Then
                'este registro ja existe
                mErro = oErr.CR_ExibeErros(15, "", _
                                           16, "Método: Salva", 0)
                mRetorno = 2
                Exit Sub
            Else
                sOpcao = 0
            End If
        End If


' Trata_Erro resumes here when the user chooses retry, so the statement is rebuilt from the
' current fields and executed again.
MontaSQL:
        If sOpcao = 1 Then

            sSQL = "INSERT INTO CAD_BENEF_PREVIDENCIA("

            sSQL = sSQL & "cbpCodPessoa,"
            sSQL = sSQL & "cbpNroSeqlBenef,"
            sSQL = sSQL & "cbpTipoBenef,"
            sSQL = sSQL & "cbpNroBenef,"
            sSQL = sSQL & "cbpDataInicio,"
            sSQL = sSQL & "cbpVlrBenef,"
            sSQL = sSQL & "cbpPenMorteIdQuota,"
            sSQL = sSQL & "cbpPenMorteCpfInst,"
            sSQL = sSQL & "cbpDataAlteracao,"
            sSQL = sSQL & "cbpDataFim,"
            sSQL = sSQL & "cbpMotivoFim)"

            sSQL = sSQL & " VALUES ("
            sSQL = sSQL & "%" & mcbpCodPessoa & ","
            sSQL = sSQL & "%" & mcbpNroSeqlBenef & ","
            sSQL = sSQL & "$[" & mcbpTipoBenef & "],"
            sSQL = sSQL & "$[" & mcbpNroBenef & "],"

            ' A blank date becomes NULL, which matches the empty string sMoveDados stores for a
            ' NULL column, so an unchanged row keeps its NULLs.
            If Trim(mcbpDataInicio) = "" Then
                sSQL = sSQL & "NULL,"
            Else
                sSQL = sSQL & "@" & mcbpDataInicio & ","
            End If

            sSQL = sSQL & "#" & mcbpVlrBenef & ","
            sSQL = sSQL & "$[" & mcbpPenMorteIdQuota & "],"
            sSQL = sSQL & "$[" & mcbpPenMorteCpfInst & "],"

            If Trim(mcbpDataAlteracao) = "" Then
                sSQL = sSQL & "NULL,"
            Else
                sSQL = sSQL & "@" & mcbpDataAlteracao & ","
            End If

            If Trim(mcbpDataFim) = "" Then
                sSQL = sSQL & "NULL,"
            Else
                sSQL = sSQL & "@" & mcbpDataFim & ","
            End If

            sSQL = sSQL & "$[" & mcbpMotivoFim & "])"

        Else

            sSQL = "UPDATE CAD_BENEF_PREVIDENCIA SET "

            sSQL = sSQL & "cbpTipoBenef =$[" & mcbpTipoBenef & "],"
            sSQL = sSQL & "cbpNroBenef =$[" & mcbpNroBenef & "],"

            ' In the update any value IsDate6 does not accept, not just a blank one, is written as
            ' NULL.
            If IsDate6(mcbpDataInicio) = False Then
                sSQL = sSQL & "cbpDataInicio = NULL,"
            Else
                sSQL = sSQL & "cbpDataInicio = @" & mcbpDataInicio & ","
            End If

            sSQL = sSQL & "cbpVlrBenef = #" & mcbpVlrBenef & ","
            sSQL = sSQL & "cbpPenMorteIdQuota =$[" & mcbpPenMorteIdQuota & "],"
            sSQL = sSQL & "cbpPenMorteCpfInst =$[" & mcbpPenMorteCpfInst & "],"

            If IsDate6(mcbpDataAlteracao) = False Then
                sSQL = sSQL & "cbpDataAlteracao = NULL,"
            Else
                sSQL = sSQL & "cbpDataAlteracao = @" & mcbpDataAlteracao & ","
            End If

            If IsDate6(mcbpDataFim) = False Then
                sSQL = sSQL & "cbpDataFim = NULL,"
            Else
                sSQL = sSQL & "cbpDataFim = @" & mcbpDataFim & ","
            End If

            sSQL = sSQL & "cbpMotivoFim =$[" & mcbpMotivoFim & "]"

            sSQL = sSQL & " WHERE "
            sSQL = sSQL & " cbpCodPessoa = %" & mcbpCodPessoa
            ' The WHERE uses the same key BuscaChave searched with, so the key properties must not
            ' change between the two calls.
            sSQL = sSQL & " AND cbpNroSeqlBenef = %" & mcbpNroSeqlBenef

        End If

        ocSQL = oSQL
        If ocSQL.CR_Traduz(sSQL, False) Then
            mCnx.Execute(ocSQL.CR_SQLGerado, , -1)
        Else
            mErro = oErr.CR_ExibeErros(1019, ocSQL.CR_MsgErro & vbCrLf & ocSQL.CR_SQLGerado, _
                                       16, "Método: Salva", 0)
            mRetorno = 2
            Exit Sub
        End If

        ocSQL = Nothing

        ' Retorno 0 is set only after Execute returned without raising an error.
        mRetorno = 0

Sai:
        Exit Sub

Trata_Erro:
        ' The dialog's answer decides the outcome: vbRetry goes back to MontaSQL, any other answer
        ' ends with Retorno 2.
        If CShort(oErr.CR_ExibeErros(Err().Number, Err().Description, _
                             16, "Método: Salva", 0)) = vbRetry Then
            Resume MontaSQL
        End If
        mRetorno = 2
        Resume Sai
    End Sub

    ''' <summary>
    ''' Copies the current row of mDset into the fields, turning NULL into 0 for numbers and into an
    ''' empty string for text and dates; it reads MATRICULA_EXTERNA columns, so the recordset must
    ''' come from MontaSet's join.
    ''' </summary>
    Private Sub sMoveDados()

        On Error GoTo Trata_Erro

        Dim mErro As Short

        If mDset Is Nothing Then
            mRetorno = 1
            Exit Sub
        End If

        If mDset.EOF Then
            mRetorno = 1
            Exit Sub
        End If

        If IsNull6(mDset.Fields("cbpCodPessoa").Value) Then
            mcbpCodPessoa = 0
        Else
            mcbpCodPessoa = mDset.Fields("cbpCodPessoa").Value
        End If

        If IsNull6(mDset.Fields("cbpNroSeqlBenef").Value) Then
            mcbpNroSeqlBenef = 0
        Else
            mcbpNroSeqlBenef = mDset.Fields("cbpNroSeqlBenef").Value
        End If

        If IsNull6(mDset.Fields("cbpTipoBenef").Value) Then
            mcbpTipoBenef = ""
        Else
            mcbpTipoBenef = mDset.Fields("cbpTipoBenef").Value
        End If

        ' ADO looks up field names without regard to case, so the upper-case name reaches the same
        ' column as the others.
        If IsNull6(mDset.Fields("CBPNROBENEF").Value) Then
            mcbpNroBenef = ""
        Else
            mcbpNroBenef = mDset.Fields("CBPNROBENEF").Value
        End If

        If IsNull6(mDset.Fields("cbpDataInicio").Value) Then
            mcbpDataInicio = ""
        Else
            mcbpDataInicio = mDset.Fields("cbpDataInicio").Value
        End If

        If IsNull6(mDset.Fields("cbpVlrBenef").Value) Then
            mcbpVlrBenef = 0
        Else
            mcbpVlrBenef = oLib.CR_fFormataValor(mDset.Fields("cbpVlrBenef").Value)
        End If

        If IsNull6(mDset.Fields("cbpPenMorteIdQuota").Value) Then
            mcbpPenMorteIdQuota = ""
        Else
            mcbpPenMorteIdQuota = mDset.Fields("cbpPenMorteIdQuota").Value
        End If

        If IsNull6(mDset.Fields("cbpPenMorteCpfInst").Value) Then
            mcbpPenMorteCpfInst = ""
        Else
            mcbpPenMorteCpfInst = mDset.Fields("cbpPenMorteCpfInst").Value
        End If

        If IsNull6(mDset.Fields("cbpDataAlteracao").Value) Then
            mcbpDataAlteracao = ""
        Else
            mcbpDataAlteracao = mDset.Fields("cbpDataAlteracao").Value
        End If

        If IsNull6(mDset.Fields("cbpDataFim").Value) Then
            mcbpDataFim = ""
        Else
            mcbpDataFim = mDset.Fields("cbpDataFim").Value
        End If

        If IsNull6(mDset.Fields("cbpMotivoFim").Value) Then
            mcbpMotivoFim = ""
        Else
            mcbpMotivoFim = mDset.Fields("cbpMotivoFim").Value
        End If

        If IsNull6(mDset.Fields("mteNomeExtenso").Value) Then
            mNomeExtenso = ""
        Else
            mNomeExtenso = mDset.Fields("mteNomeExtenso").Value
        End If

        If IsNull6(mDset.Fields("mteNroMatrExterno").Value) Then
            mNroMatrExterno = 0
        Else
            mNroMatrExterno = mDset.Fields("mteNroMatrExterno").Value
        End If

        ' Retorno 0 means every field was copied; an error partway leaves some fields from the new
        ' row and the rest from the previous one, with Retorno 2.
        mRetorno = 0
        Exit Sub

Trata_Erro:
        mErro = oErr.CR_ExibeErros(Err().Number, Err().Description, _
                                   16, "Método: MoveDados", 0)
        mRetorno = 2
        Exit Sub
    End Sub

    ''' <summary>
    ''' Deletes the row for the current key without needing BuscaChave first; a key that matches no
    ''' row still ends with Retorno 0, because the number of affected rows is not checked.
    ''' </summary>
    Public Sub Exclui()

        On Error GoTo Trata_Erro

        Dim sSQL As String
        Dim ocSQL As CRSql80.CRSql
        Dim mErro As Short

        sSQL = "DELETE FROM CAD_BENEF_PREVIDENCIA"
        sSQL = sSQL & " WHERE "
        sSQL = sSQL & " cbpCodPessoa = %" & mcbpCodPessoa
        sSQL = sSQL & " AND cbpNroSeqlBenef = %" & mcbpNroSeqlBenef

        ocSQL = oSQL
        If ocSQL.CR_Traduz(sSQL, False) Then
            mCnx.Execute(ocSQL.CR_SQLGerado, , -1)
        Else
            mErro = oErr.CR_ExibeErros(1019, ocSQL.CR_MsgErro & vbCrLf & ocSQL.CR_SQLGerado, _
                                       16, "Método: Exclui", 0)
            mRetorno = 2
            Exit Sub
        End If

        ocSQL = Nothing

        mRetorno = 0
        Exit Sub

Trata_Erro:
        mErro = oErr.CR_ExibeErros(Err().Number, Err().Description, _
                                   16, "Método: Exclui", 0)
        mRetorno = 2
        Exit Sub
    End Sub

    ''' <summary>
    ''' Moves to the next row of the MontaSet recordset and loads it, with Retorno 1 marking the
    ''' end; On Error Resume Next ignores errors here, so Retorno may keep its earlier value.
    ''' </summary>
    Public Sub LeProximo()

        On Error Resume Next

        If mDset Is Nothing Then

            mRetorno = 1
            Exit Sub

        End If

        mDset.MoveNext()

        If mDset.EOF Then
            mRetorno = 1
        Else
            Call sMoveDados()
        End If

    End Sub

    Private Sub Class_Initialize_VB6()
    End Sub

    Private Sub Class_Terminate_VB6()
        ' Closes the class's own recordset and drops the connection reference without closing the
        ' connection, which stays with the caller.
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
    ''' Runs the cleanup through Dispose(Boolean) and suppresses finalization; the disposing flag is
    ''' not read, so both paths do the same cleanup.
    ''' </summary>
    Public Overloads Sub Dispose() Implements IDisposable.Dispose
        Dispose(True)
        GC.SuppressFinalize(Me)
    End Sub

    Protected Overridable Overloads Sub Dispose(ByVal disposing As Boolean)
        Class_Terminate_VB6()
    End Sub

End Class
