' Reads and writes rows of table ESO_COND_DIF_TERMINO over an ADODB connection the caller
' supplies, with each column held in a private field behind a matching property. Each statement is
' built as text, with @ before dates, $[ ] around text and % before numbers, and handed to
' oSQL.CR_Traduz; it is executed only when that translation returns True, and failures are
' reported through oErr.CR_ExibeErros. MontaSet opens a recordset, and sMoveDados copies its
' current row into the fields as LeProximo advances through it. Salva needs a completed BuscaChave
' or BuscaChaveInteira first, because the search result decides whether it may insert or update.
' MontaSet and both searches refuse to run until BDConexao and BDClasse have been set.
Imports VBLibrary.VB6Methods
Imports VBLibrary.VB6VariantMethods

Friend Class o77EsoCondDifTer
    Implements IDisposable

    Private Const ctObj As String = "o77EsoCondDifTer"

    ''' <summary>
    ''' True when the last BuscaChave or BuscaChaveInteira found a matching row; Salva uses it to
    ''' choose between INSERT and UPDATE.
    ''' </summary>
    Private mChaveExiste As Boolean = False
    ''' <summary>
    ''' Set True only when a search query actually ran, and reset to False at the start of every
    ''' search and on any search error. Salva refuses to run while it is False, so a failed search
    ''' also blocks saving.
    ''' </summary>
    Private mBuscaChave As Boolean = False

    ''' <summary>
    ''' Connection every statement runs on. MontaSet and both searches stop with error 1002 while it
    ''' is Nothing.
    ''' </summary>
    Private mCnx As ADODB.Connection = Nothing

    ''' <summary>
    ''' Recordset opened by MontaSet and walked by LeProximo; sMoveDados reads its current row into
    ''' the fields.
    ''' </summary>
    Private mDset As ADODB.Recordset = Nothing

    ''' <summary>
    ''' Outcome of the last MontaSet, Salva, Exclui, ExcluiVinc, sMoveDados or LeProximo: 0 success,
    ''' 1 no row (empty result or end of recordset), 2 error. The two searches report through their
    ''' return value and leave it alone.
    ''' </summary>
    Private mRetorno As Short

    ''' <summary>
    ''' Chooses MontaSet's filter: False narrows it to one full key, True lists every row of the
    ''' generation batch in a fixed order. Assigning BDConexao switches it to True.
    ''' </summary>
    Private mTotalSet As Boolean
    Private mOrdemSet As Short

    ''' <summary>
    ''' -1 means BDClasse has not been set; MontaSet, BuscaChave and BuscaChaveInteira stop with
    ''' error 1020 in that state.
    ''' </summary>
    Private mTipoBanco As Short = -1

    ''' <summary>
    ''' Date fields are Object so they can hold either a date or the empty string that sMoveDados
    ''' stores for a NULL column. Together with HoraGeracao and CodEmpresa this identifies a
    ''' generation batch, which MontaSet and Exclui always filter on.
    ''' </summary>
    Private mDataGeracao As Object 'Date
    Private mHoraGeracao As String = "" '(8)
    Private mCodEmpresa As String = "" '(5)
    ''' <summary>
    ''' NroFilial, chvIdentificacao, dtFimCondicao, CodGrupoRisco and CodRisco complete the row key
    ''' on top of the three batch columns.
    ''' </summary>
    Private mNroFilial As Short
    Private mcpfTrab As String = "" '(14)
    Private mnisTrab As String = "" '(14)
    Private mCodPessoa As Integer
    Private mchvIdentificacao As String = "" '(25)
    Private mmatricula As String = "" '(30)
    Private mESTipoCategoria As Short
    Private mESTipoVinculo As Short
    Private mDtInicioIntervGeracao As Object 'Date
    Private mDtFinalIntervGeracao As Object 'Date
    Private mDtGeracao As Object 'Date
    Private mIndExportacao As String = "" '(1)
    Private mExportado As String = "" '(1)
    Private mEvento As String = "" '(100)
    Private mversao As String = "" '(7)
    Private midEvento As String = "" '(36)
    Private mindRetificacao As Short
    Private mnrRecibo As String = "" '(40)
    Private mtpAmb As Short
    Private mprocEmi As Short
    Private mindSegmento As Short
    Private mverProc As String = "" '(20)
    Private mtpInscricao As Short
    Private mnrInscricao As String = "" '(14)
    Private mnomeTrab As String = "" '(70)
    Private mdtFimCondicao As Object 'Date
    Private mCodGrupoRisco As Short
    Private mCodRisco As Short
    Private mDenominacaoRisco As String = "" '(100)
    Private mtpCondicao As Short
    Private mcodAgente As String = "" '(50)
    Private mChaveAlteracao As String = ""


    ''' <summary>
    ''' Holds a date or ""; MontaSet, BuscaChaveInteira, Salva's UPDATE and Exclui all place it in
    ''' their WHERE clause.
    ''' </summary>
    Public Property DataGeracao() As Object 'Date
        Get
            DataGeracao = mDataGeracao
        End Get

        Set(ByVal value As Object) '(DataGeracao)
            mDataGeracao = value
        End Set
    End Property

    Public Property HoraGeracao() As String '(8)
        Get
            HoraGeracao = mHoraGeracao
        End Get

        Set(ByVal value As String) '(HoraGeracao)
            mHoraGeracao = value
        End Set
    End Property

    Public Property CodEmpresa() As String '(5)
        Get
            CodEmpresa = mCodEmpresa
        End Get

        Set(ByVal value As String) '(CodEmpresa)
            mCodEmpresa = value
        End Set
    End Property

    Public Property NroFilial() As Short
        Get
            NroFilial = mNroFilial
        End Get

        Set(ByVal value As Short) '(NroFilial)
            mNroFilial = value
        End Set
    End Property

    Public Property cpfTrab() As String '(14)
        Get
            cpfTrab = mcpfTrab
        End Get

        Set(ByVal value As String) '(cpfTrab)
            mcpfTrab = value
        End Set
    End Property

    Public Property nisTrab() As String '(14)
        Get
            nisTrab = mnisTrab
        End Get

        Set(ByVal value As String) '(nisTrab)
            mnisTrab = value
        End Set
    End Property

    Public Property CodPessoa() As Integer
        Get
            CodPessoa = mCodPessoa
        End Get

        Set(ByVal value As Integer) '(CodPessoa)
            mCodPessoa = value
        End Set
    End Property

    Public Property chvIdentificacao() As String '(25)
        Get
            chvIdentificacao = mchvIdentificacao
        End Get

        Set(ByVal value As String) '(chvIdentificacao)
            mchvIdentificacao = value
        End Set
    End Property

    Public Property matricula() As String '(30)
        Get
            matricula = mmatricula
        End Get

        Set(ByVal value As String) '(matricula)
            mmatricula = value
        End Set
    End Property

    Public Property ESTipoCategoria() As Short
        Get
            ESTipoCategoria = mESTipoCategoria
        End Get

        Set(ByVal value As Short) '(ESTipoCategoria)
            mESTipoCategoria = value
        End Set
    End Property

    Public Property ESTipoVinculo() As Short
        Get
            ESTipoVinculo = mESTipoVinculo
        End Get

        Set(ByVal value As Short) '(ESTipoVinculo)
            mESTipoVinculo = value
        End Set
    End Property

    ''' <summary>
    ''' Left empty, this date becomes NULL when Salva inserts; on update any value IsDate6 rejects
    ''' is written as NULL.
    ''' </summary>
    Public Property DtInicioIntervGeracao() As Object 'Date
        Get
            DtInicioIntervGeracao = mDtInicioIntervGeracao
        End Get

        Set(ByVal value As Object) '(DtInicioIntervGeracao)
            mDtInicioIntervGeracao = value
        End Set
    End Property

    Public Property DtFinalIntervGeracao() As Object 'Date
        Get
            DtFinalIntervGeracao = mDtFinalIntervGeracao
        End Get

        Set(ByVal value As Object) '(DtFinalIntervGeracao)
            mDtFinalIntervGeracao = value
        End Set
    End Property

    Public Property DtGeracao() As Object 'Date
        Get
            DtGeracao = mDtGeracao
        End Get

        Set(ByVal value As Object) '(DtGeracao)
            mDtGeracao = value
        End Set
    End Property

    Public Property IndExportacao() As String '(1)
        Get
            IndExportacao = mIndExportacao
        End Get

        Set(ByVal value As String) '(IndExportacao)
            mIndExportacao = value
        End Set
    End Property

    ''' <summary>
    ''' BuscaChave clears this and then reloads it from the found row, so a following Salva writes
    ''' back the stored value unless the caller changes it after the search. BuscaChaveInteira
    ''' leaves it untouched.
    ''' </summary>
    Public Property Exportado() As String '(1)
        Get
            Exportado = mExportado
        End Get

        Set(ByVal value As String) '(Exportado)
            mExportado = value
        End Set
    End Property

    Public Property Evento() As String '(100)
        Get
            Evento = mEvento
        End Get

        Set(ByVal value As String) '(Evento)
            mEvento = value
        End Set
    End Property

    Public Property versao() As String '(7)
        Get
            versao = mversao
        End Get

        Set(ByVal value As String) '(versao)
            mversao = value
        End Set
    End Property

    Public Property idEvento() As String '(36)
        Get
            idEvento = midEvento
        End Get

        Set(ByVal value As String) '(idEvento)
            midEvento = value
        End Set
    End Property

    Public Property indRetificacao() As Short
        Get
            indRetificacao = mindRetificacao
        End Get

        Set(ByVal value As Short) '(indRetificacao)
            mindRetificacao = value
        End Set
    End Property

    Public Property nrRecibo() As String '(40)
        Get
            nrRecibo = mnrRecibo
        End Get

        Set(ByVal value As String) '(nrRecibo)
            mnrRecibo = value
        End Set
    End Property

    Public Property tpAmb() As Short
        Get
            tpAmb = mtpAmb
        End Get

        Set(ByVal value As Short) '(tpAmb)
            mtpAmb = value
        End Set
    End Property

    Public Property procEmi() As Short
        Get
            procEmi = mprocEmi
        End Get

        Set(ByVal value As Short) '(procEmi)
            mprocEmi = value
        End Set
    End Property

    Public Property indSegmento() As Short
        Get
            indSegmento = mindSegmento
        End Get

        Set(ByVal value As Short) '(indSegmento)
            mindSegmento = value
        End Set
    End Property

    Public Property verProc() As String '(20)
        Get
            verProc = mverProc
        End Get

        Set(ByVal value As String) '(verProc)
            mverProc = value
        End Set
    End Property

    Public Property tpInscricao() As Short
        Get
            tpInscricao = mtpInscricao
        End Get

        Set(ByVal value As Short) '(tpInscricao)
            mtpInscricao = value
        End Set
    End Property

    Public Property nrInscricao() As String '(14)
        Get
            nrInscricao = mnrInscricao
        End Get

        Set(ByVal value As String) '(nrInscricao)
            mnrInscricao = value
        End Set
    End Property

    Public Property nomeTrab() As String '(70)
        Get
            nomeTrab = mnomeTrab
        End Get

        Set(ByVal value As String) '(nomeTrab)
            mnomeTrab = value
        End Set
    End Property

    ''' <summary>
    ''' Unlike the other date properties it takes part in every key filter, so it has to hold the
    ''' row's exact date for searches, updates and deletes to match.
    ''' </summary>
    Public Property dtFimCondicao() As Object
        Get
            dtFimCondicao = mdtFimCondicao
        End Get

        Set(ByVal value As Object) '(dtFimCondicao)
            mdtFimCondicao = value
        End Set
    End Property

    Public Property CodGrupoRisco() As Short
        Get
            CodGrupoRisco = mCodGrupoRisco
        End Get

        Set(ByVal value As Short) '(CodGrupoRisco)
            mCodGrupoRisco = value
        End Set
    End Property

    Public Property CodRisco() As Short
        Get
            CodRisco = mCodRisco
        End Get

        Set(ByVal value As Short) '(CodRisco)
            mCodRisco = value
        End Set
    End Property

    Public Property DenominacaoRisco() As String '(100)
        Get
            DenominacaoRisco = mDenominacaoRisco
        End Get

        Set(ByVal value As String) '(DenominacaoRisco)
            mDenominacaoRisco = value
        End Set
    End Property

    Public Property tpCondicao() As Short
        Get
            tpCondicao = mtpCondicao
        End Get

        Set(ByVal value As Short) '(tpCondicao)
            mtpCondicao = value
        End Set
    End Property

    Public Property CodAgente() As String '(50)
        Get
            CodAgente = mcodAgente
        End Get

        Set(ByVal value As String) '(codAgente)
            mcodAgente = value
        End Set
    End Property

    Public Property ChaveAlteracao() As String
        Get
            ChaveAlteracao = mChaveAlteracao
        End Get
        Set(ByVal value As String)
            mChaveAlteracao = value
        End Set
    End Property


    ''' <summary>
    ''' Assigning the connection also sets mTotalSet to True, so a caller who wants MontaSet to
    ''' fetch a single key must write TotalSet = False after assigning BDConexao, not before.
    ''' </summary>
    Public Property BDConexao() As ADODB.Connection
        Get
            BDConexao = mCnx
        End Get

        Set(ByVal value As ADODB.Connection)

            mCnx = New ADODB.Connection

            mCnx = value
            mTotalSet = True
        End Set
    End Property

    ''' <summary>
    ''' Read after each operation; the codes are those kept in mRetorno.
    ''' </summary>
    Public ReadOnly Property Retorno() As Short
        Get
            Retorno = mRetorno
        End Get
    End Property

    ''' <summary>
    ''' Only MontaSet reads the flag set here.
    ''' </summary>
    Public WriteOnly Property TotalSet() As Boolean
        Set(ByVal value As Boolean)
            mTotalSet = value
        End Set
    End Property

    ''' <summary>
    ''' Any value other than -1 lets the queries run; the value is only ever compared with -1 in
    ''' this class.
    ''' </summary>
    Public WriteOnly Property BDClasse() As Short
        Set(ByVal value As Short)
            mTipoBanco = value
        End Set
    End Property

    Public WriteOnly Property OrdemSet() As Short
        Set(ByVal value As Short)
            mOrdemSet = value
        End Set
    End Property

    ''' <summary>
    ''' Runs the batch query and loads its first row. Example: with TotalSet True and DataGeracao,
    ''' HoraGeracao and CodEmpresa set, every row of that batch comes back ordered by NroFilial,
    ''' nomeTrab, dtFimCondicao, CodGrupoRisco and CodRisco, the fields hold the first one and
    ''' Retorno is 0; later rows come from LeProximo. An empty result gives Retorno 1 with the
    ''' fields unchanged.
    ''' </summary>
    Public Sub MontaSet()

        On Error GoTo Trata_Erro

        Dim lSQLGerado As String

        lSQLGerado = ""

        ' Both checks run before the recordset is replaced, so a refused call keeps the previous
        ' recordset and its position.
        If mCnx Is Nothing Then
            Call oErr.CR_ExibeErros(1002, _
                "", vbCritical, "Método: MontaSet", 1)

            mRetorno = 2

            Exit Sub
        End If

        If mTipoBanco = -1 Then

            Call oErr.CR_ExibeErros(1020, _
                "", vbCritical, "Método: MontaSet", 1)

            mRetorno = 2

            Exit Sub

        End If

        ' Closes any earlier result before opening the new one, which ends a walk that LeProximo
        ' was still doing.
        FechaRecordset(mDset)
        mDset = Nothing
        mDset = New ADODB.Recordset


        lSQLGerado = "SELECT * FROM ESO_COND_DIF_TERMINO"

        lSQLGerado = lSQLGerado & " WHERE "

        ' The three batch columns are always filtered; the other key columns are added only when
        ' mTotalSet is False.
        lSQLGerado = lSQLGerado & " DataGeracao = @" & mDataGeracao
        lSQLGerado = lSQLGerado & " AND HoraGeracao =$[" & mHoraGeracao & "]"
        lSQLGerado = lSQLGerado & " AND CodEmpresa =$[" & mCodEmpresa & "]"


        If mTotalSet = False Then

            lSQLGerado = lSQLGerado & " AND NroFilial = %" & CStr(mNroFilial)
            lSQLGerado = lSQLGerado & " AND chvIdentificacao =$[" & mchvIdentificacao & "]"
            lSQLGerado = lSQLGerado & " AND dtFimCondicao = @" & mdtFimCondicao
            lSQLGerado = lSQLGerado & " AND CodGrupoRisco = %" & CStr(mCodGrupoRisco)
            lSQLGerado = lSQLGerado & " AND CodRisco = %" & CStr(mCodRisco)
        Else

            lSQLGerado = lSQLGerado & " Order By NroFilial, nomeTrab, dtFimCondicao,CodGrupoRisco,CodRisco ASC"
        End If

        With oSQL

            ' CR_Traduz turns the marked text into CR_SQLGerado; nothing is executed when it
            ' returns False, and the report shows both its message and the text it produced.
            If .CR_Traduz(lSQLGerado, False) = True Then

                mDset = mCnx.Execute(.CR_SQLGerado, , 0)

            Else
                Call oErr.CR_ExibeErros(1019, _
                    .CR_MsgErro & vbNewLine & .CR_SQLGerado, vbCritical, "Método: MontaSet", 0)

                mRetorno = 2

                Exit Sub
            End If

        End With

        ' Retorno is set either here, for an empty result, or by sMoveDados while it copies the
        ' first row.
        If mDset.EOF = True Then

            mRetorno = 1
        Else
            Call sMoveDados()
        End If

        Exit Sub

Trata_Erro:

        Call oErr.CR_ExibeErros(Err.Number, Err.Description, vbCritical, "Método: MontaSet", 0)

        mRetorno = 2

    End Sub


    ''' <summary>
    ''' Checks whether a row exists for the key without the batch date and time (CodEmpresa,
    ''' NroFilial, chvIdentificacao, dtFimCondicao, CodGrupoRisco, CodRisco), so a row from any
    ''' generation batch matches. Returns True when found, records the outcome for Salva and copies
    ''' only Exportado from the row.
    ''' </summary>
    Public Function BuscaChave() As Boolean

        On Error GoTo Trata_Erro

        Dim lSQLGerado As String
        Dim vCN As ADODB.Recordset

        lSQLGerado = ""
        ' Both flags start False, so any early exit leaves Salva blocked.
        mBuscaChave = False
        BuscaChave = False

        If mCnx Is Nothing Then
            Call oErr.CR_ExibeErros(1002, _
                "", vbCritical, "Método: BuscaChave", 1)

            Exit Function
        End If

        If mTipoBanco = -1 Then

            Call oErr.CR_ExibeErros(1020, _
                "", vbCritical, "Método: BuscaChave", 1)

            Exit Function

        End If

        ' Cleared before the query, so a missing row or a failure leaves Exportado empty instead
        ' of carrying an older value.
        mExportado = ""

        lSQLGerado = "SELECT * FROM ESO_COND_DIF_TERMINO"

        lSQLGerado = lSQLGerado & " WHERE "

        lSQLGerado = lSQLGerado & " CodEmpresa =$[" & mCodEmpresa & "]"
        lSQLGerado = lSQLGerado & " AND NroFilial = %" & CStr(mNroFilial)
        lSQLGerado = lSQLGerado & " AND chvIdentificacao =$[" & mchvIdentificacao & "]"
        lSQLGerado = lSQLGerado & " AND dtFimCondicao = @" & mdtFimCondicao
        lSQLGerado = lSQLGerado & " AND CodGrupoRisco = %" & CStr(mCodGrupoRisco)
        lSQLGerado = lSQLGerado & " AND CodRisco = %" & CStr(mCodRisco)


        With oSQL

            If .CR_Traduz(lSQLGerado, False) = True Then

                vCN = mCnx.Execute(.CR_SQLGerado, , 0)

            Else
                Call oErr.CR_ExibeErros(1019, _
                    .CR_MsgErro & vbNewLine & .CR_SQLGerado, vbCritical, "Método: BuscaChave", 0)

                ' Jumps to sai with mBuscaChave still False, so Salva refuses until a search
                ' succeeds.
                GoTo sai

            End If

        End With

        If vCN.EOF = True Then
            mChaveExiste = False
            BuscaChave = False
        Else
            mChaveExiste = True
            BuscaChave = True

            'preenche o campo Exportado
            If IsNull6(vCN.Fields("Exportado").Value) = True Then
                mExportado = ""
            Else

                mExportado = vCN.Fields("Exportado").Value
            End If


        End If

        ' Reached whether or not the row was found: a search that ran is enough for Salva, which
        ' then reads mChaveExiste.
        mBuscaChave = True

sai:
        ' Closes the temporary recordset after the query, after a translation failure, and after
        ' the error handler resumes here.
        FechaRecordset(vCN)
        vCN = Nothing

        Exit Function

Trata_Erro:

        Call oErr.CR_ExibeErros(Err.Number, Err.Description, vbCritical, "Método: BuscaChave", 0)

        mBuscaChave = False
        BuscaChave = False

        ' Resume sai clears the error and still closes the recordset before returning False.
        Resume sai

    End Function


    ''' <summary>
    ''' Same existence test as BuscaChave but with DataGeracao and HoraGeracao added, so only the
    ''' row of the current batch matches. It does not load Exportado, so that field keeps whatever
    ''' the caller set.
    ''' </summary>
    Public Function BuscaChaveInteira() As Boolean

        On Error GoTo Trata_Erro

        Dim lSQLGerado As String
        Dim vCN As ADODB.Recordset

        lSQLGerado = ""
        mBuscaChave = False
        BuscaChaveInteira = False

        If mCnx Is Nothing Then
            ' Reports from this method carry the name BuscaChave, so they read the same as those
            ' from BuscaChave.
            Call oErr.CR_ExibeErros(1002, _
                "", vbCritical, "Método: BuscaChave", 1)

            Exit Function
        End If

        If mTipoBanco = -1 Then

            Call oErr.CR_ExibeErros(1020, _
                "", vbCritical, "Método: BuscaChave", 1)

            Exit Function

        End If

        lSQLGerado = "SELECT * FROM ESO_COND_DIF_TERMINO"

        lSQLGerado = lSQLGerado & " WHERE "

        lSQLGerado = lSQLGerado & " DataGeracao = @" & mDataGeracao
        lSQLGerado = lSQLGerado & " AND HoraGeracao =$[" & mHoraGeracao & "]"
        lSQLGerado = lSQLGerado & " AND CodEmpresa =$[" & mCodEmpresa & "]"
        lSQLGerado = lSQLGerado & " AND NroFilial = %" & CStr(mNroFilial)
        lSQLGerado = lSQLGerado & " AND chvIdentificacao =$[" & mchvIdentificacao & "]"
        lSQLGerado = lSQLGerado & " AND dtFimCondicao = @" & mdtFimCondicao
        lSQLGerado = lSQLGerado & " AND CodGrupoRisco = %" & CStr(mCodGrupoRisco)
        lSQLGerado = lSQLGerado & " AND CodRisco = %" & CStr(mCodRisco)


        With oSQL

            If .CR_Traduz(lSQLGerado, False) = True Then

                vCN = mCnx.Execute(.CR_SQLGerado, , 0)

            Else
                Call oErr.CR_ExibeErros(1019, _
                    .CR_MsgErro & vbNewLine & .CR_SQLGerado, vbCritical, "Método: BuscaChave", 0)

                GoTo sai

            End If

        End With

        ' Only existence is recorded; no column of the found row is copied into the fields.
        If vCN.EOF = True Then
            mChaveExiste = False
            BuscaChaveInteira = False
        Else
            mChaveExiste = True
            BuscaChaveInteira = True

        End If

        mBuscaChave = True

sai:
        FechaRecordset(vCN)
        vCN = Nothing

        Exit Function

Trata_Erro:

        Call oErr.CR_ExibeErros(Err.Number, Err.Description, vbCritical, "Método: BuscaChave", 0)

        mBuscaChave = False
        BuscaChaveInteira = False

        Resume sai

    End Function

    ''' <summary>
    ''' pModo 1 asks for an insert; any other value asks for an update. Against the last search: no
    ''' row with pModo 1 inserts, no row with another mode fails with error 45, a row with pModo 1
    ''' fails with error 15, and a row with another mode updates. Example: BuscaChaveInteira returns
    ''' False, then Salva(1) builds the INSERT and Retorno becomes 0 once it executes.
    ''' </summary>
    Public Sub Salva(ByVal pModo As Short)

        On Error GoTo Trata_Erro

        Dim lSQLGerado As String
        Dim lModo As Short
        Dim lResposta As Short

        lSQLGerado = ""

        ' Without a completed search the INSERT or UPDATE choice cannot be made, so the call stops
        ' with error 1024.
        If mBuscaChave = False Then

            lResposta = oErr.CR_ExibeErros(1024, _
                "", vbCritical, "Método: Salva", 1)

            mRetorno = 2

            Exit Sub
        End If

        If mChaveExiste = False Then

            If pModo = 1 Then

                lModo = 1

            Else

                lResposta = oErr.CR_ExibeErros(45, _
                    "", vbCritical, "Método: Salva", 0)

                mRetorno = 2

                Exit Sub
            End If
        Else

            If pModo = 1 Then

                lResposta = oErr.CR_ExibeErros(15, _
                    "", vbCritical, "Método: Salva", 0)

                mRetorno = 2

                Exit Sub
            Else
                lModo = 0
            End If

        End If

' The error handler resumes here when the error report returns 4, rebuilding and re-running the
' same kind of statement because lModo keeps its value.
MontaSQL:
        If lModo = 1 Then

            lSQLGerado = "INSERT INTO ESO_COND_DIF_TERMINO("

            lSQLGerado = lSQLGerado & "DataGeracao,"
            lSQLGerado = lSQLGerado & "HoraGeracao,"
            lSQLGerado = lSQLGerado & "CodEmpresa,"
            lSQLGerado = lSQLGerado & "NroFilial,"
            lSQLGerado = lSQLGerado & "cpfTrab,"
            lSQLGerado = lSQLGerado & "nisTrab,"
            lSQLGerado = lSQLGerado & "CodPessoa,"
            lSQLGerado = lSQLGerado & "chvIdentificacao,"
            lSQLGerado = lSQLGerado & "matricula,"
            lSQLGerado = lSQLGerado & "ESTipoCategoria,"
            lSQLGerado = lSQLGerado & "ESTipoVinculo,"
            lSQLGerado = lSQLGerado & "DtInicioIntervGeracao,"
            lSQLGerado = lSQLGerado & "DtFinalIntervGeracao,"
            lSQLGerado = lSQLGerado & "DtGeracao,"
            lSQLGerado = lSQLGerado & "IndExportacao,"
            lSQLGerado = lSQLGerado & "Exportado,"
            lSQLGerado = lSQLGerado & "Evento,"
            lSQLGerado = lSQLGerado & "versao,"
            lSQLGerado = lSQLGerado & "idEvento,"
            lSQLGerado = lSQLGerado & "indRetificacao,"
            lSQLGerado = lSQLGerado & "nrRecibo,"
            lSQLGerado = lSQLGerado & "tpAmb,"
            lSQLGerado = lSQLGerado & "procEmi,"
            lSQLGerado = lSQLGerado & "indSegmento,"
            lSQLGerado = lSQLGerado & "verProc,"
            lSQLGerado = lSQLGerado & "tpInscricao,"
            lSQLGerado = lSQLGerado & "nrInscricao,"
            lSQLGerado = lSQLGerado & "nomeTrab,"
            lSQLGerado = lSQLGerado & "dtFimCondicao,"
            lSQLGerado = lSQLGerado & "CodGrupoRisco,"
            lSQLGerado = lSQLGerado & "CodRisco,"
            lSQLGerado = lSQLGerado & "DenominacaoRisco,"
            lSQLGerado = lSQLGerado & "tpCondicao,"
            lSQLGerado = lSQLGerado & "codAgente,"
            lSQLGerado = lSQLGerado & "ChaveAlteracao)"

            lSQLGerado = lSQLGerado & " VALUES ("

            ' An empty or blank date becomes SQL NULL instead of an @ value; the other dates in
            ' this INSERT follow the same rule.
            If Trim(mDataGeracao) = "" Then
                lSQLGerado = lSQLGerado & "NULL,"
            Else

                lSQLGerado = lSQLGerado & "@" & mDataGeracao & ","
            End If
            lSQLGerado = lSQLGerado & "$[" & mHoraGeracao & "],"
            lSQLGerado = lSQLGerado & "$[" & mCodEmpresa & "],"
            lSQLGerado = lSQLGerado & "%" & CStr(mNroFilial) & ","
            lSQLGerado = lSQLGerado & "$[" & mcpfTrab & "],"
            lSQLGerado = lSQLGerado & "$[" & mnisTrab & "],"
            lSQLGerado = lSQLGerado & "%" & CStr(mCodPessoa) & ","
            lSQLGerado = lSQLGerado & "$[" & mchvIdentificacao & "],"
            lSQLGerado = lSQLGerado & "$[" & mmatricula & "],"
            lSQLGerado = lSQLGerado & "%" & CStr(mESTipoCategoria) & ","
            lSQLGerado = lSQLGerado & "%" & CStr(mESTipoVinculo) & ","
            If Trim(mDtInicioIntervGeracao) = "" Then
                lSQLGerado = lSQLGerado & "NULL,"
            Else

                lSQLGerado = lSQLGerado & "@" & mDtInicioIntervGeracao & ","
            End If
            If Trim(mDtFinalIntervGeracao) = "" Then
                lSQLGerado = lSQLGerado & "NULL,"
            Else

                lSQLGerado = lSQLGerado & "@" & mDtFinalIntervGeracao & ","
            End If
            If Trim(mDtGeracao) = "" Then
                lSQLGerado = lSQLGerado & "NULL,"
            Else

                lSQLGerado = lSQLGerado & "@" & mDtGeracao & ","
            End If
            lSQLGerado = lSQLGerado & "$[" & mIndExportacao & "],"
            lSQLGerado = lSQLGerado & "$[" & mExportado & "],"
            lSQLGerado = lSQLGerado & "$[" & mEvento & "],"
            lSQLGerado = lSQLGerado & "$[" & mversao & "],"
            lSQLGerado = lSQLGerado & "$[" & midEvento & "],"
            lSQLGerado = lSQLGerado & "%" & CStr(mindRetificacao) & ","
            lSQLGerado = lSQLGerado & "$[" & mnrRecibo & "],"
            lSQLGerado = lSQLGerado & "%" & CStr(mtpAmb) & ","
            lSQLGerado = lSQLGerado & "%" & CStr(mprocEmi) & ","
            lSQLGerado = lSQLGerado & "%" & CStr(mindSegmento) & ","
            lSQLGerado = lSQLGerado & "$[" & mverProc & "],"
            lSQLGerado = lSQLGerado & "%" & CStr(mtpInscricao) & ","
            lSQLGerado = lSQLGerado & "$[" & mnrInscricao & "],"
            lSQLGerado = lSQLGerado & "$[" & mnomeTrab & "],"
            If Trim(mdtFimCondicao) = "" Then
                lSQLGerado = lSQLGerado & "NULL,"
            Else

                lSQLGerado = lSQLGerado & "@" & mdtFimCondicao & ","
            End If
            lSQLGerado = lSQLGerado & "%" & CStr(mCodGrupoRisco) & ","
            lSQLGerado = lSQLGerado & "%" & CStr(mCodRisco) & ","
            lSQLGerado = lSQLGerado & "$[" & mDenominacaoRisco & "],"
            lSQLGerado = lSQLGerado & "%" & CStr(mtpCondicao) & ","
            lSQLGerado = lSQLGerado & "$[" & mcodAgente & "],"
            lSQLGerado = lSQLGerado & "$[" & mChaveAlteracao & "])"

        Else

            ' The UPDATE leaves the eight key columns as they are and rewrites every other column
            ' from the fields, on the row matched by the same eight columns BuscaChaveInteira
            ' uses.
            lSQLGerado = "UPDATE ESO_COND_DIF_TERMINO SET "
            lSQLGerado = lSQLGerado & "cpfTrab =$[" & mcpfTrab & "],"
            lSQLGerado = lSQLGerado & "nisTrab =$[" & mnisTrab & "],"
            lSQLGerado = lSQLGerado & "CodPessoa = %" & CStr(mCodPessoa) & ","
            lSQLGerado = lSQLGerado & "matricula =$[" & mmatricula & "],"
            lSQLGerado = lSQLGerado & "ESTipoCategoria = %" & CStr(mESTipoCategoria) & ","
            lSQLGerado = lSQLGerado & "ESTipoVinculo = %" & CStr(mESTipoVinculo) & ","
            ' Here the test is IsDate6 rather than an emptiness check, so any value it does not
            ' accept as a date is written as NULL.
            If IsDate6(mDtInicioIntervGeracao) = False Then
                lSQLGerado = lSQLGerado & "DtInicioIntervGeracao = NULL,"
            Else

                lSQLGerado = lSQLGerado & "DtInicioIntervGeracao = @" & mDtInicioIntervGeracao & ","
            End If
            If IsDate6(mDtFinalIntervGeracao) = False Then
                lSQLGerado = lSQLGerado & "DtFinalIntervGeracao = NULL,"
            Else

                lSQLGerado = lSQLGerado & "DtFinalIntervGeracao = @" & mDtFinalIntervGeracao & ","
            End If
            If IsDate6(mDtGeracao) = False Then
                lSQLGerado = lSQLGerado & "DtGeracao = NULL,"
            Else

                lSQLGerado = lSQLGerado & "DtGeracao = @" & mDtGeracao & ","
            End If
            lSQLGerado = lSQLGerado & "IndExportacao =$[" & mIndExportacao & "],"
            lSQLGerado = lSQLGerado & "Exportado =$[" & mExportado & "],"
            lSQLGerado = lSQLGerado & "Evento =$[" & mEvento & "],"
            lSQLGerado = lSQLGerado & "versao =$[" & mversao & "],"
            lSQLGerado = lSQLGerado & "idEvento =$[" & midEvento & "],"
            lSQLGerado = lSQLGerado & "indRetificacao = %" & CStr(mindRetificacao) & ","
            lSQLGerado = lSQLGerado & "nrRecibo =$[" & mnrRecibo & "],"
            lSQLGerado = lSQLGerado & "tpAmb = %" & CStr(mtpAmb) & ","
            lSQLGerado = lSQLGerado & "procEmi = %" & CStr(mprocEmi) & ","
            lSQLGerado = lSQLGerado & "indSegmento = %" & CStr(mindSegmento) & ","
            lSQLGerado = lSQLGerado & "verProc =$[" & mverProc & "],"
            lSQLGerado = lSQLGerado & "tpInscricao = %" & CStr(mtpInscricao) & ","
            lSQLGerado = lSQLGerado & "nrInscricao =$[" & mnrInscricao & "],"
            lSQLGerado = lSQLGerado & "nomeTrab =$[" & mnomeTrab & "],"
            lSQLGerado = lSQLGerado & "DenominacaoRisco =$[" & mDenominacaoRisco & "],"
            lSQLGerado = lSQLGerado & "tpCondicao = %" & CStr(mtpCondicao) & ","
            lSQLGerado = lSQLGerado & "codAgente =$[" & mcodAgente & "],"
            lSQLGerado = lSQLGerado & "ChaveAlteracao =$[" & mChaveAlteracao & "]"

            lSQLGerado = lSQLGerado & " WHERE "

            lSQLGerado = lSQLGerado & " DataGeracao = @" & mDataGeracao
            lSQLGerado = lSQLGerado & " AND HoraGeracao =$[" & mHoraGeracao & "]"
            lSQLGerado = lSQLGerado & " AND CodEmpresa =$[" & mCodEmpresa & "]"
            lSQLGerado = lSQLGerado & " AND NroFilial = %" & CStr(mNroFilial)
            lSQLGerado = lSQLGerado & " AND chvIdentificacao =$[" & mchvIdentificacao & "]"
            lSQLGerado = lSQLGerado & " AND dtFimCondicao = @" & mdtFimCondicao
            lSQLGerado = lSQLGerado & " AND CodGrupoRisco = %" & CStr(mCodGrupoRisco)
            lSQLGerado = lSQLGerado & " AND CodRisco = %" & CStr(mCodRisco)
        End If

        With oSQL

            If .CR_Traduz(lSQLGerado, False) = True Then

                Call mCnx.Execute(.CR_SQLGerado, , -1)

            Else
                lResposta = oErr.CR_ExibeErros(1019, _
                    .CR_MsgErro & vbNewLine & .CR_SQLGerado, vbCritical, "Método: Salva", 0)

                ' A translation failure returns here with Retorno 2.
                mRetorno = 2

                Exit Sub
            End If
        End With

        ' Reached only after Execute returned without raising an error.
        mRetorno = 0

sai:
        Exit Sub

Trata_Erro:

        lResposta = oErr.CR_ExibeErros(Err.Number, Err.Description, vbCritical, "Método: Salva", 0)

        ' A reply of 4 from the error report re-runs the statement from MontaSQL; any other reply
        ' ends with Retorno 2.
        If lResposta = 4 Then

            Resume MontaSQL

        End If

        mRetorno = 2

        Resume sai

        Resume

    End Sub


    ''' <summary>
    ''' Copies the current recordset row into every field, turning NULL into "" for text and date
    ''' fields and 0 for numeric ones, so Salva later writes those empty dates back as NULL. Retorno
    ''' ends 0 on success, 1 when there is no row, and 2 if reading or converting a column raises an
    ''' error.
    ''' </summary>
    Private Sub sMoveDados()


        On Error GoTo Trata_Erro

        If mDset Is Nothing Then

            mRetorno = 1

            Exit Sub
        End If

        If mDset.EOF = True Then

            mRetorno = 1

            Exit Sub
        End If

        ' The DataGeracao loaded here is what MontaSet, Salva's UPDATE and Exclui filter on next,
        ' so calling those while walking rows acts on the row last loaded.
        If IsNull6(mDset.Fields("DataGeracao").Value) = True Then
            mDataGeracao = ""
        Else

            mDataGeracao = mDset.Fields("DataGeracao").Value
        End If
        If IsNull6(mDset.Fields("HoraGeracao").Value) = True Then
            mHoraGeracao = ""
        Else

            mHoraGeracao = mDset.Fields("HoraGeracao").Value
        End If
        If IsNull6(mDset.Fields("CodEmpresa").Value) = True Then
            mCodEmpresa = ""
        Else

            mCodEmpresa = mDset.Fields("CodEmpresa").Value
        End If
        ' Numeric columns are converted on assignment, so a value outside the Short range goes to
        ' the error handler and leaves the later fields holding values from the previous row.
        If IsNull6(mDset.Fields("NroFilial").Value) = True Then
            mNroFilial = 0
        Else

            mNroFilial = mDset.Fields("NroFilial").Value
        End If
        If IsNull6(mDset.Fields("cpfTrab").Value) = True Then
            mcpfTrab = ""
        Else

            mcpfTrab = mDset.Fields("cpfTrab").Value
        End If
        If IsNull6(mDset.Fields("nisTrab").Value) = True Then
            mnisTrab = ""
        Else

            mnisTrab = mDset.Fields("nisTrab").Value
        End If
        If IsNull6(mDset.Fields("CodPessoa").Value) = True Then
            mCodPessoa = 0
        Else

            mCodPessoa = mDset.Fields("CodPessoa").Value
        End If
        If IsNull6(mDset.Fields("chvIdentificacao").Value) = True Then
            mchvIdentificacao = ""
        Else

            mchvIdentificacao = mDset.Fields("chvIdentificacao").Value
        End If
        If IsNull6(mDset.Fields("matricula").Value) = True Then
            mmatricula = ""
        Else

            mmatricula = mDset.Fields("matricula").Value
        End If
        If IsNull6(mDset.Fields("ESTipoCategoria").Value) = True Then
            mESTipoCategoria = 0
        Else

            mESTipoCategoria = mDset.Fields("ESTipoCategoria").Value
        End If
        If IsNull6(mDset.Fields("ESTipoVinculo").Value) = True Then
            mESTipoVinculo = 0
        Else

            mESTipoVinculo = mDset.Fields("ESTipoVinculo").Value
        End If
        If IsNull6(mDset.Fields("DtInicioIntervGeracao").Value) = True Then
            mDtInicioIntervGeracao = ""
        Else

            mDtInicioIntervGeracao = mDset.Fields("DtInicioIntervGeracao").Value
        End If
        If IsNull6(mDset.Fields("DtFinalIntervGeracao").Value) = True Then
            mDtFinalIntervGeracao = ""
        Else

            mDtFinalIntervGeracao = mDset.Fields("DtFinalIntervGeracao").Value
        End If
        If IsNull6(mDset.Fields("DtGeracao").Value) = True Then
            mDtGeracao = ""
        Else

            mDtGeracao = mDset.Fields("DtGeracao").Value
        End If
        If IsNull6(mDset.Fields("IndExportacao").Value) = True Then
            mIndExportacao = ""
        Else

            mIndExportacao = mDset.Fields("IndExportacao").Value
        End If
        If IsNull6(mDset.Fields("Exportado").Value) = True Then
            mExportado = ""
        Else

            mExportado = mDset.Fields("Exportado").Value
        End If
        If IsNull6(mDset.Fields("Evento").Value) = True Then
            mEvento = ""
        Else

            mEvento = mDset.Fields("Evento").Value
        End If
        If IsNull6(mDset.Fields("versao").Value) = True Then
            mversao = ""
        Else

            mversao = mDset.Fields("versao").Value
        End If
        If IsNull6(mDset.Fields("idEvento").Value) = True Then
            midEvento = ""
        Else

            midEvento = mDset.Fields("idEvento").Value
        End If
        If IsNull6(mDset.Fields("indRetificacao").Value) = True Then
            mindRetificacao = 0
        Else

            mindRetificacao = mDset.Fields("indRetificacao").Value
        End If
        If IsNull6(mDset.Fields("nrRecibo").Value) = True Then
            mnrRecibo = ""
        Else

            mnrRecibo = mDset.Fields("nrRecibo").Value
        End If
        If IsNull6(mDset.Fields("tpAmb").Value) = True Then
            mtpAmb = 0
        Else

            mtpAmb = mDset.Fields("tpAmb").Value
        End If
        If IsNull6(mDset.Fields("procEmi").Value) = True Then
            mprocEmi = 0
        Else

            mprocEmi = mDset.Fields("procEmi").Value
        End If
        If IsNull6(mDset.Fields("indSegmento").Value) = True Then
            mindSegmento = 0
        Else

            mindSegmento = mDset.Fields("indSegmento").Value
        End If
        If IsNull6(mDset.Fields("verProc").Value) = True Then
            mverProc = ""
        Else

            mverProc = mDset.Fields("verProc").Value
        End If
        If IsNull6(mDset.Fields("tpInscricao").Value) = True Then
            mtpInscricao = 0
        Else

            mtpInscricao = mDset.Fields("tpInscricao").Value
        End If
        If IsNull6(mDset.Fields("nrInscricao").Value) = True Then
            mnrInscricao = ""
        Else

            mnrInscricao = mDset.Fields("nrInscricao").Value
        End If
        If IsNull6(mDset.Fields("nomeTrab").Value) = True Then
            mnomeTrab = ""
        Else

            mnomeTrab = mDset.Fields("nomeTrab").Value
        End If
        If IsNull6(mDset.Fields("dtFimCondicao").Value) = True Then
            mdtFimCondicao = ""
        Else

            mdtFimCondicao = mDset.Fields("dtFimCondicao").Value
        End If
        If IsNull6(mDset.Fields("CodGrupoRisco").Value) = True Then
            mCodGrupoRisco = 0
        Else

            mCodGrupoRisco = mDset.Fields("CodGrupoRisco").Value
        End If
        If IsNull6(mDset.Fields("CodRisco").Value) = True Then
            mCodRisco = 0
        Else

            mCodRisco = mDset.Fields("CodRisco").Value
        End If
        If IsNull6(mDset.Fields("DenominacaoRisco").Value) = True Then
            mDenominacaoRisco = ""
        Else

            mDenominacaoRisco = mDset.Fields("DenominacaoRisco").Value
        End If

        If IsNull6(mDset.Fields("tpCondicao").Value) = True Then
            mtpCondicao = 0
        Else

            mtpCondicao = mDset.Fields("tpCondicao").Value
        End If
        If IsNull6(mDset.Fields("CodAgente").Value) = True Then
            mcodAgente = ""
        Else

            mcodAgente = mDset.Fields("CodAgente").Value
        End If
        If IsNull6(mDset.Fields("ChaveAlteracao").Value) = True Then
            mChaveAlteracao = ""
        Else

            mChaveAlteracao = mDset.Fields("ChaveAlteracao").Value
        End If

        ' Reached only when every column read succeeded.
        mRetorno = 0

        Exit Sub

Trata_Erro:

        Call oErr.CR_ExibeErros(Err.Number, Err.Description, vbCritical, "Método: MoveDados", 0)

        mRetorno = 2

    End Sub

    ''' <summary>
    ''' Deletes by the batch columns, narrowed to a single row only when NroFilial is not 0.
    ''' Example: with NroFilial 0 every row of that DataGeracao, HoraGeracao and CodEmpresa is
    ''' removed, whatever the other key fields hold; with NroFilial 3 only the row matching all
    ''' eight key values is removed.
    ''' </summary>
    Public Sub Exclui()


        On Error GoTo Trata_Erro

        Dim lSQLGerado As String

        lSQLGerado = ""

        lSQLGerado = "DELETE FROM ESO_COND_DIF_TERMINO"

        lSQLGerado = lSQLGerado & " WHERE "

        lSQLGerado = lSQLGerado & " DataGeracao = @" & mDataGeracao

        lSQLGerado = lSQLGerado & " AND HoraGeracao =$[" & mHoraGeracao & "]"
        lSQLGerado = lSQLGerado & " AND CodEmpresa =$[" & mCodEmpresa & "]"

        ' 0 is also the value sMoveDados gives a NULL NroFilial, and here it switches the delete
        ' to the whole batch.
        If mNroFilial <> 0 Then
            lSQLGerado = lSQLGerado & " AND NroFilial = %" & CStr(mNroFilial)
            lSQLGerado = lSQLGerado & " AND chvIdentificacao =$[" & mchvIdentificacao & "]"
            lSQLGerado = lSQLGerado & " AND dtFimCondicao = @" & mdtFimCondicao
            lSQLGerado = lSQLGerado & " AND CodGrupoRisco = %" & CStr(mCodGrupoRisco)
            lSQLGerado = lSQLGerado & " AND CodRisco = %" & CStr(mCodRisco)
        End If

        With oSQL

            If .CR_Traduz(lSQLGerado, False) = True Then

                Call mCnx.Execute(.CR_SQLGerado, , -1)

            Else
                Call oErr.CR_ExibeErros(1019, _
                    .CR_MsgErro & vbNewLine & .CR_SQLGerado, vbCritical, "Método: Exclui", 0)

                mRetorno = 2

                Exit Sub
            End If
        End With

        mRetorno = 0

        Exit Sub

Trata_Erro:

        Call oErr.CR_ExibeErros(Err.Number, Err.Description, vbCritical, "Método: Exclui", 0)

        mRetorno = 2

    End Sub

    ''' <summary>
    ''' Deletes by the six columns BuscaChave searches on, ignoring DataGeracao and HoraGeracao, so
    ''' matching rows from every batch are removed together. Its error reports carry the name
    ''' Exclui.
    ''' </summary>
    Public Sub ExcluiVinc()


        On Error GoTo Trata_Erro

        Dim lSQLGerado As String

        lSQLGerado = ""

        lSQLGerado = "DELETE FROM ESO_COND_DIF_TERMINO"

        lSQLGerado = lSQLGerado & " WHERE "

        lSQLGerado = lSQLGerado & " CodEmpresa =$[" & mCodEmpresa & "]"
        lSQLGerado = lSQLGerado & " AND NroFilial = %" & CStr(mNroFilial)
        lSQLGerado = lSQLGerado & " AND chvIdentificacao =$[" & mchvIdentificacao & "]"
        lSQLGerado = lSQLGerado & " AND dtFimCondicao = @" & mdtFimCondicao
        lSQLGerado = lSQLGerado & " AND CodGrupoRisco = %" & CStr(mCodGrupoRisco)
        lSQLGerado = lSQLGerado & " AND CodRisco = %" & CStr(mCodRisco)

        With oSQL

            If .CR_Traduz(lSQLGerado, False) = True Then

                Call mCnx.Execute(.CR_SQLGerado, , -1)

            Else
                Call oErr.CR_ExibeErros(1019, _
                    .CR_MsgErro & vbNewLine & .CR_SQLGerado, vbCritical, "Método: Exclui", 0)

                mRetorno = 2

                Exit Sub
            End If
        End With

        mRetorno = 0

        Exit Sub

Trata_Erro:

        Call oErr.CR_ExibeErros(Err.Number, Err.Description, vbCritical, "Método: Exclui", 0)

        mRetorno = 2

    End Sub

    ''' <summary>
    ''' Advances the MontaSet recordset and loads the new row. A caller calls MontaSet, then while
    ''' Retorno is 0 reads the properties and calls LeProximo. On Error Resume Next lets an error in
    ''' MoveNext or the EOF test pass unreported while execution continues with the next statement.
    ''' </summary>
    Public Sub LeProximo()

        On Error Resume Next

        If mDset Is Nothing Then

            mRetorno = 1

            Exit Sub
        End If

        ' After the last row MoveNext leaves EOF True, which ends the walk with Retorno 1 and the
        ' fields still holding the last row.
        mDset.MoveNext()

        If mDset.EOF = True Then

            mRetorno = 1

            Exit Sub
        End If

        Call sMoveDados()

    End Sub


    Private Sub Class_Initialize_VB6()

    End Sub

    ''' <summary>
    ''' Closes the recordset and drops the references, but does not close the connection. The
    ''' connection stays the caller's to close.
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
    ''' Releases the recordset through Dispose(True), and SuppressFinalize skips finalization for
    ''' this object.
    ''' </summary>
    Public Overloads Sub Dispose() Implements IDisposable.Dispose
        Dispose(True)
        GC.SuppressFinalize(Me)

    End Sub

    ''' <summary>
    ''' Ignores the disposing flag. Running it more than once is harmless because a closed recordset
    ''' is not closed again and the references are only set to Nothing.
    ''' </summary>
    Protected Overridable Overloads Sub Dispose(ByVal disposing As Boolean)
        Class_Terminate_VB6()
    End Sub

End Class
