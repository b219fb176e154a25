' Reads one person's FICHAFINANC_DETALHE rows joined to RUBRICA and returns them as
' o77RubricaPonto objects. BuscaRubricas reads BDConexao, BDClasse, Competencia and CodFolha as
' stored state, so callers set these first and then pass the person code. The SQL is first run
' through CR77Lib.oSQL.CR_Traduz, and only the statement it generates is executed.
Imports QuabeRix.CR77Lib

Friend Class o77BancoHoras
    Const ctObj = "o77BancoHoras"

    Const ctErr = "MITADEX"

    Private mCnx As ADODB.Connection,
            mTipoBanco As Int16,
            mCodEmpresa As String = "",
            mCompetencia As Int32,
            mCodGrupo As Int16,
            mCodSubgrupo As Int16,
            mCodFolha As String = ""

    Public Property BDConexao() As ADODB.Connection
        Get
            BDConexao = mCnx
        End Get
        Set(ByVal cnxEmpr As ADODB.Connection)
            mCnx = New ADODB.Connection
            mCnx = cnxEmpr
        End Set
    End Property

    ''' <summary>
    ''' BDClasse can only be written. BuscaRubricas refuses to run when it is -1, and because the
    ''' field starts at 0, that happens only if a caller sets -1.
    ''' </summary>
    Public WriteOnly Property BDClasse() As Int16
        Set(ByVal v As Int16)
            mTipoBanco = v
        End Set
    End Property

    Public Property CodEmpresa() As String
        Get
            CodEmpresa = mCodEmpresa
        End Get
        Set(ByVal v As String)
            mCodEmpresa = v
        End Set
    End Property

    Public Property Competencia() As Int32
        Get
            Competencia = mCompetencia
        End Get
        Set(ByVal v As Int32)
            mCompetencia = v
        End Set
    End Property

    Public Property CodGrupo() As Int16
        Get
            CodGrupo = mCodGrupo
        End Get
        Set(ByVal v As Int16)
            mCodGrupo = v
        End Set
    End Property

    Public Property CodSubgrupo() As Int16
        Get
            CodSubgrupo = mCodSubgrupo
        End Get
        Set(ByVal v As Int16)
            mCodSubgrupo = v
        End Set
    End Property

    Public Property CodFolha() As String
        Get
            CodFolha = mCodFolha
        End Get
        Set(ByVal v As String)
            mCodFolha = v
        End Set
    End Property


    ''' <summary>
    ''' Returns a Collection holding one o77RubricaPonto per row, in ascending finCodigoRubrica
    ''' order; a query with no rows gives an empty Collection.
    ''' </summary>
    Public Function BuscaRubricas(pIUP As Int32) As Collection
        Dim mRubricaPonto As o77RubricaPonto,
            rst As New ADODB.RecordsetClass, mSQL As String = ""

        BuscaRubricas = New Collection
        If mCnx Is Nothing Then
            ' Err.Raise throws here, so no later step runs. The Source is ctObj joined to the
            ' method name with no separator, giving "o77BancoHorasBuscaRubricas", and ctErr goes
            ' in the HelpFile argument.
            Err.Raise(1002, ctObj & "BuscaRubricas", , ctErr)
        End If
        If mTipoBanco = -1 Then
            Err.Raise(1020, ctObj & "BuscaRubricas", , ctErr)
        End If
        Err.Clear()

        mSQL = "SELECT FICHAFINANC_DETALHE.*, rubDenominacao, rubTipo, rubComposicao "
        mSQL = mSQL & " FROM FICHAFINANC_DETALHE, RUBRICA "
        mSQL = mSQL & " WHERE finCodigoRubrica = rubCodigoRubrica"
        ' With pIUP = 57, Competencia = 12 and CodFolha = "A", these lines add "finCodPessoa =
        ' %57", "finDataCompet= %12" and "finTipoFolhaSecund= $[A]"; an unset CodFolha gives
        ' "$[]".
        mSQL = mSQL & " AND finCodPessoa = %" & pIUP
        mSQL = mSQL & " AND finDataCompet= %" & mCompetencia
        mSQL = mSQL & " AND finTipoFolhaSecund= $[" & mCodFolha & "]"
        mSQL = mSQL & " AND finCaracFolha=%0"
        mSQL = mSQL & " ORDER BY finCodigoRubrica ASC"
        With CR77Lib.oSQL
            ' Only the statement CR_Traduz leaves in CR_SQLGerado is run. If CR_Traduz returns
            ' False, error 1019 carries CR_MsgErro and that statement, and because it is raised
            ' before the Try, the Finally block does not run.
            If .CR_Traduz(mSQL, False) Then
                rst = mCnx.Execute(.CR_SQLGerado, , 0)
            Else
                Err.Raise(1019, ctObj & "BuscaRubricas", .CR_MsgErro & vbCrLf & .CR_SQLGerado, ctErr)
            End If
        End With
        Try
            Do While Not rst.EOF
                mRubricaPonto = New o77RubricaPonto
                mRubricaPonto.CodRubrica = rst.Fields.Item("finCodigoRubrica").Value
                mRubricaPonto.Descricao = "" & rst.Fields.Item("rubDenominacao").Value
                ' A Null field becomes 0 rather than an error; any other value, negative included,
                ' is kept as it is.
                mRubricaPonto.Referencia = If(IsDBNull(rst.Fields.Item("finValorReferencia").Value), 0, rst.Fields.Item("finValorReferencia").Value)
                mRubricaPonto.Valor = If(IsDBNull(rst.Fields.Item("finValorMonetario").Value), 0, rst.Fields.Item("finValorMonetario").Value)

                BuscaRubricas.Add(mRubricaPonto)

                rst.MoveNext()
                VBLibrary.VB6Methods.DoEvents6()
            Loop
        Finally
            ' Finally closes the recordset even when reading a row fails, and that error still
            ' reaches the caller.
            rst.Close()
            rst = Nothing
        End Try
    End Function

End Class
