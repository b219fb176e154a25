' Holds the fields of one worker row in ESO_CAD_TRABALHADOR and runs the queries that find, load
' and delete such rows. Each query is written with $[ ] text, % integer and @ date markers, passed
' through CR77Lib.oSQL.CR_Traduz, and only CR_SQLGerado is executed on mCnx, and only when
' translation succeeds. BDConexao and BDClasse must be set first, or the lookups report error 1002
' or 1020. Subs report through mRetorno: 0 for success, 1 when MontaSet finds no row, 2 for
' failure. BuscaChave and BuscaChaveInteira set mBuscaChave and mChaveExiste, which Salva reads to
' choose between refusing, inserting and updating.
Imports VBLibrary

Partial Friend Class o77ESOCadTrabalhador20
    Implements IDisposable

    ''' <summary>
    ''' These are plain accessors with no validation. Salva writes each of these TSVES fields to its
    ''' own column, and on the update path they go in the second UPDATE statement.
    ''' </summary>
    Public Property cnpjInstEnsinoTSVES() As String
        Get
            cnpjInstEnsinoTSVES = mcnpjInstEnsinoTSVES
        End Get
        Set(value As String)
            mcnpjInstEnsinoTSVES = value
        End Set
    End Property
    Public Property nomeRazaoInstEnsTSVES() As String
        Get
            nomeRazaoInstEnsTSVES = mnomeRazaoInstEnsTSVES
        End Get
        Set(value As String)
            mnomeRazaoInstEnsTSVES = value
        End Set
    End Property
    Public Property descLogradouroInstEnsTSVES() As String
        Get
            descLogradouroInstEnsTSVES = mdescLogradouroInstEnsTSVES
        End Get
        Set(value As String)
            mdescLogradouroInstEnsTSVES = value
        End Set
    End Property
    Public Property nrLogradouroInstEnsTSVES() As String
        Get
            nrLogradouroInstEnsTSVES = mnrLogradouroInstEnsTSVES
        End Get
        Set(value As String)
            mnrLogradouroInstEnsTSVES = value
        End Set
    End Property
    Public Property bairroInstEnsTSVES() As String
        Get
            bairroInstEnsTSVES = mbairroInstEnsTSVES
        End Get
        Set(value As String)
            mbairroInstEnsTSVES = value
        End Set
    End Property
    Public Property cepInstEnsTSVES() As String
        Get
            cepInstEnsTSVES = mcepInstEnsTSVES
        End Get
        Set(value As String)
            mcepInstEnsTSVES = value
        End Set
    End Property
    Public Property codMunicipioInstEnsTSVES() As String
        Get
            codMunicipioInstEnsTSVES = mcodMunicipioInstEnsTSVES
        End Get
        Set(value As String)
            mcodMunicipioInstEnsTSVES = value
        End Set
    End Property
    Public Property ufInstEnsTSVES() As String
        Get
            ufInstEnsTSVES = mufInstEnsTSVES
        End Get
        Set(value As String)
            mufInstEnsTSVES = value
        End Set
    End Property
    Public Property cnpjAgIntTSVES() As String
        Get
            cnpjAgIntTSVES = mcnpjAgIntTSVES
        End Get
        Set(value As String)
            mcnpjAgIntTSVES = value
        End Set
    End Property
    Public Property nomeRazaoAgIntTSVES() As String
        Get
            nomeRazaoAgIntTSVES = mnomeRazaoAgIntTSVES
        End Get
        Set(value As String)
            mnomeRazaoAgIntTSVES = value
        End Set
    End Property
    Public Property descLogradouroAgIntTSVES() As String
        Get
            descLogradouroAgIntTSVES = mdescLogradouroAgIntTSVES
        End Get
        Set(value As String)
            mdescLogradouroAgIntTSVES = value
        End Set
    End Property
    Public Property nrLogradouroAgIntTSVES() As String
        Get
            nrLogradouroAgIntTSVES = mnrLogradouroAgIntTSVES
        End Get
        Set(value As String)
            mnrLogradouroAgIntTSVES = value
        End Set
    End Property
    Public Property bairroAgIntTSVES() As String
        Get
            bairroAgIntTSVES = mbairroAgIntTSVES
        End Get
        Set(value As String)
            mbairroAgIntTSVES = value
        End Set
    End Property
    Public Property cepAgIntTSVES() As String
        Get
            cepAgIntTSVES = mcepAgIntTSVES
        End Get
        Set(value As String)
            mcepAgIntTSVES = value
        End Set
    End Property
    Public Property codMunicipioAgIntTSVES() As String
        Get
            codMunicipioAgIntTSVES = mcodMunicipioAgIntTSVES
        End Get
        Set(value As String)
            mcodMunicipioAgIntTSVES = value
        End Set
    End Property
    Public Property ufAgIntTSVES() As String
        Get
            ufAgIntTSVES = mufAgIntTSVES
        End Get
        Set(value As String)
            mufAgIntTSVES = value
        End Set
    End Property
    ''' <summary>
    ''' The coordinator fields are the last TSVES columns, and they come just before nrReciboRetorno
    ''' and ChaveAlteracao in Salva's column lists.
    ''' </summary>
    Public Property cpfCoordenadorTSVES() As String
        Get
            cpfCoordenadorTSVES = mcpfCoordenadorTSVES
        End Get
        Set(value As String)
            mcpfCoordenadorTSVES = value
        End Set
    End Property
    Public Property nomeCoordenadorTSVES() As String
        Get
            nomeCoordenadorTSVES = mnomeCoordenadorTSVES
        End Get
        Set(value As String)
            mnomeCoordenadorTSVES = value
        End Set
    End Property
    ''' <summary>
    ''' Looks for an exported row (Exportado = S) with the same company, branch, chvIdentificacao
    ''' and event whose indRetificacao is not 2. If one is found it returns True and passes that
    ''' row's nrReciboRetorno back through the ByRef argument, using "" when the column is null. If
    ''' several rows match, only the first is read. When no row matches, the argument is left
    ''' unchanged.
    ''' </summary>
    Public Function BuscaRetificacao(ByRef pnrReciboRetorno As String) As Boolean
        On Error GoTo Erro_BuscaRetificacao

        Dim TB As String
        Dim mDissociated As ADODB.Recordset

        TB = "SELECT * FROM ESO_CAD_TRABALHADOR"
        TB = TB & " WHERE "
        TB = TB & " CodEmpresa =$[" & mCodEmpresa & "]"
        TB = TB & " AND NroFilial = %" & mNroFilial
        TB = TB & " AND chvIdentificacao =$[" & mchvIdentificacao & "]"
        TB = TB & " AND Exportado = $[S]"
        TB = TB & " AND indRetificacao <> %2"
        TB = TB & " AND Evento = $[" & mEvento & "]"
        With CR77Lib.oSQL
            If .CR_Traduz(TB, False) Then
                ' Passa para SQL
                mDissociated = mCnx.Execute(.CR_SQLGerado, , 0)
            Else
                Call CR77Lib.oErr.CR_ExibeErros(1019, .CR_MsgErro & vbCrLf & .CR_SQLGerado, 16, "Método: BuscaChave", 0)
                ' This skips the result test, so the function returns its default of False and
                ' pnrReciboRetorno is not touched.
                GoTo Erro_BuscaRetificacao_Resume
            End If
        End With


        If mDissociated.EOF Then
            BuscaRetificacao = False
        Else
            If VB6VariantMethods.IsNull6(mDissociated.Fields("nrReciboRetorno").Value) Then
                pnrReciboRetorno = ""
            Else
                pnrReciboRetorno = mDissociated.Fields("nrReciboRetorno").Value
            End If
            BuscaRetificacao = True
        End If

' Both normal completion and the error handler end here, and the recordset reference is released
' on either path.
Erro_BuscaRetificacao_Resume:
        mDissociated = Nothing
        Exit Function

Erro_BuscaRetificacao:
        Call CR77Lib.oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Método: BuscaChave", 0)
        Resume Erro_BuscaRetificacao_Resume
        Resume
    End Function
    ''' <summary>
    ''' Deletes this worker's rows for the current event that are not yet exported, meaning
    ''' Exportado is null or is neither S nor E. Each matching row gets its own DELETE, built from
    ''' the row's DataGeracao and HoraGeracao plus the company, branch and key. mRetorno is 0 when
    ''' the loop completes and 2 on any failure.
    ''' </summary>
    Public Sub ExcluiVinc()
        On Error GoTo Erro_ExcluiVinc

        Dim TB As String
        Dim mDissociated As ADODB.Recordset

        TB = "SELECT * FROM ESO_CAD_TRABALHADOR"
        TB = TB & " WHERE "
        TB = TB & " CodEmpresa =$[" & mCodEmpresa & "]"
        TB = TB & " AND NroFilial = %" & mNroFilial
        TB = TB & " AND chvIdentificacao =$[" & mchvIdentificacao & "]"
        TB = TB & " AND Evento = $[" & mEvento & "]"
        ' The explicit Is Null test is needed because a comparison with NULL is never true in SQL,
        ' so unexported rows with a null flag would otherwise be missed.
        TB = TB & " AND (Exportado Is Null OR (Exportado <> $[S] AND Exportado <> $[E]))"
        With CR77Lib.oSQL
            If .CR_Traduz(TB, False) Then
                ' Passa para SQL
                mDissociated = mCnx.Execute(.CR_SQLGerado, , 0)
            Else
                Call CR77Lib.oErr.CR_ExibeErros(1019, .CR_MsgErro & vbCrLf & .CR_SQLGerado, 16, "Método: ExcluiVinc", 0)
                ' The exit happens before any delete has run, so nothing is removed.
                mRetorno = 2
                Exit Sub
            End If
        End With

        Do While Not mDissociated.EOF
            TB = "DELETE FROM ESO_CAD_TRABALHADOR"
            TB = TB & " WHERE "
            ' The generation date and time come from the row being visited, not from mDataGeracao,
            ' so rows from every generation that pass the filter are removed. The DELETE matches
            ' on these five columns only, not on Evento or Exportado.
            TB = TB & " DataGeracao = @" & mDissociated.Fields("DataGeracao").Value
            TB = TB & " AND HoraGeracao =$[" & mDissociated.Fields("HoraGeracao").Value & "]"
            TB = TB & " AND CodEmpresa =$[" & mCodEmpresa & "]"
            TB = TB & " AND NroFilial = %" & mNroFilial
            TB = TB & " AND chvIdentificacao =$[" & mchvIdentificacao & "]"
            With CR77Lib.oSQL
                If .CR_Traduz(TB, False) Then
                    ' Passa para SQL
                    mCnx.Execute(.CR_SQLGerado, , -1)
                Else
                    ' Rows deleted on earlier passes of the loop stay deleted, and mRetorno
                    ' reports 2.
                    Call CR77Lib.oErr.CR_ExibeErros(1019, .CR_MsgErro & vbCrLf & .CR_SQLGerado, 16, "Método: ExcluiVinc", 0)
                    mRetorno = 2
                    Exit Sub
                End If
            End With


            ' Only for S-2205 are the dependant rows in ESO_CAD_TRABALHADOR_DEP with the same five
            ' key values deleted as well.
            If mEvento = "S-2205" Then
                TB = "DELETE FROM ESO_CAD_TRABALHADOR_DEP"
                TB = TB & " WHERE "
                TB = TB & " DataGeracao = @" & mDissociated.Fields("DataGeracao").Value
                TB = TB & " AND HoraGeracao =$[" & mDissociated.Fields("HoraGeracao").Value & "]"
                TB = TB & " AND CodEmpresa =$[" & mCodEmpresa & "]"
                TB = TB & " AND NroFilial = %" & mNroFilial
                TB = TB & " AND chvIdentificacao =$[" & mchvIdentificacao & "]"
                With CR77Lib.oSQL
                    If .CR_Traduz(TB, False) Then
                        ' Passa para SQL
                        mCnx.Execute(.CR_SQLGerado, , -1)
                    Else
                        Call CR77Lib.oErr.CR_ExibeErros(1019, .CR_MsgErro & vbCrLf & .CR_SQLGerado, 16, "Método: ExcluiVinc", 0)
                        mRetorno = 2
                        Exit Sub
                    End If
                End With
            End If

            mDissociated.MoveNext()
        Loop


        ' This is also reached when nothing matched and the loop never ran, so an empty result
        ' counts as success.
        mRetorno = 0

        Exit Sub
' A runtime error is shown and marked as 2, and the sub then ends without resuming. Any deletions
' made before the error remain.
Erro_ExcluiVinc:
        Call CR77Lib.oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Método: ExcluiVinc", 0)
        mRetorno = 2
    End Sub
    ''' <summary>
    ''' Salva stores this in the nrReciboRetorno column. BuscaRetificacao returns its receipt
    ''' through its argument and does not set this field.
    ''' </summary>
    Public Property nrReciboRetorno() As String
        Get
            nrReciboRetorno = mnrReciboRetorno
        End Get
        Set(value As String)
            mnrReciboRetorno = value
        End Set
    End Property
    ''' <summary>
    ''' Salva writes this as the last column of both the insert and the second UPDATE.
    ''' </summary>
    Public Property ChaveAlteracao() As String
        Get
            ChaveAlteracao = mChaveAlteracao
        End Get
        Set(value As String)
            mChaveAlteracao = value
        End Set
    End Property
    ''' <summary>
    ''' This is held as Object. Salva turns a blank value into NULL on insert, and on update it
    ''' writes NULL for any value vb6.IsDate6 rejects.
    ''' </summary>
    Public Property dtIniAfast() As Object
        Get
            dtIniAfast = mdtIniAfast
        End Get
        Set(value As Object)
            mdtIniAfast = value
        End Set
    End Property
    Public Property dtDeslig() As Object
        Get
            dtDeslig = mdtDeslig
        End Get
        Set(value As Object)
            mdtDeslig = value
        End Set
    End Property
    Public Property CodMotAfast() As String
        Get
            CodMotAfast = mCodMotAfast
        End Get
        Set(value As String)
            mCodMotAfast = value
        End Set
    End Property

    ''' <summary>
    ''' Setting the connection also turns mTotalSet on. After that, MontaSet reads every row of the
    ''' generation rather than one key, unless TotalSet is set back to False afterwards.
    ''' </summary>
    Property BDConexao() As ADODB.Connection
        Get
            BDConexao = mCnx
        End Get
        'Armazena a conexao utilizada
        Set(value As ADODB.Connection)

            ' The new Connection is replaced by value on the next line, so mCnx ends up as the
            ' caller's object. Passing Nothing leaves mCnx Nothing, and the lookups then fail with
            ' error 1002.
            mCnx = New ADODB.Connection
            mCnx = value
            mTotalSet = True

        End Set
    End Property

    ''' <summary>
    ''' Holds 0 for success, 1 when MontaSet finds no row, and 2 for any failure.
    ''' </summary>
    ReadOnly Property Retorno() As Short
        Get
            Retorno = mRetorno
        End Get
    End Property

    WriteOnly Property TotalSet() As Boolean
        Set(value As Boolean)
            mTotalSet = value
        End Set
    End Property
    ''' <summary>
    ''' Stored in mTipoBanco. A value of -1 makes MontaSet and both key lookups stop with error
    ''' 1020.
    ''' </summary>
    WriteOnly Property BDClasse() As Short
        Set(value As Short)
            mTipoBanco = value
        End Set
    End Property
    WriteOnly Property OrdemSet() As Short
        Set(value As Short)
            mOrdemSet = value
        End Set
    End Property

    ''' <summary>
    ''' Loads mDset with the row matching the full five-column key, ignoring mTipoEvento and
    ''' mTotalSet, and hands it to sMoveDados. This method itself does not assign mRetorno on the
    ''' success path.
    ''' </summary>
    Public Sub MontaSetAnterior()
        Dim tabelas As String

        On Error GoTo Erro_MontaSet
        'VERIFIC SE A CONEXAO EXISTE
        If mCnx Is Nothing Then
            Call CR77Lib.oErr.CR_ExibeErros(1002, "", 16, "Método: MontaSet", 1)
            mRetorno = 2
            Exit Sub
        End If
        'VERIFICA SE O BANCO FOI DEFINIDO
        If mTipoBanco = -1 Then
            Call CR77Lib.oErr.CR_ExibeErros(1020, "", 16, "Método: MontaSet", 1)
            mRetorno = 2
            Exit Sub
        End If


        tabelas = ""
        'Definicoes dos objetos locais
        mDset = Nothing
        mDset = New ADODB.Recordset
        tabelas = "SELECT * FROM ESO_CAD_TRABALHADOR"
        tabelas = tabelas & " WHERE "
        tabelas = tabelas & " DataGeracao = @" & mDataGeracao
        tabelas = tabelas & " AND HoraGeracao =$[" & mHoraGeracao & "]"
        tabelas = tabelas & " AND CodEmpresa =$[" & mCodEmpresa & "]"
        tabelas = tabelas & " AND NroFilial = %" & mNroFilial
        tabelas = tabelas & " AND chvIdentificacao =$[" & mchvIdentificacao & "]"

        With CR77Lib.oSQL
            If .CR_Traduz(tabelas, False) Then
                ' Passa para SQL
                mDset = mCnx.Execute(.CR_SQLGerado, , 0)
            Else
                Call CR77Lib.oErr.CR_ExibeErros(1019, .CR_MsgErro & vbCrLf & .CR_SQLGerado, 16, "Método: MontaSet", 0)
                mRetorno = 2
                Exit Sub
            End If
        End With


        ' An empty result is reported as 1, kept apart from the 2 used for errors, so callers can
        ' tell "not found" from "failed".
        If mDset.EOF Then
            mRetorno = 1
            Exit Sub
        End If
        Call sMoveDados()
        Exit Sub


Erro_MontaSet:
        Call CR77Lib.oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Método: MontaSet", 0)
        mRetorno = 2
    End Sub
    ''' <summary>
    ''' Loads mDset from one generation (date, time, company, branch), optionally limited to one
    ''' event type, and either narrows to one key or orders the whole set for browsing. An empty
    ''' result sets mRetorno to 1, and rows are passed to sMoveDados.
    ''' </summary>
    Public Sub MontaSet()
        Dim tabelas As String

        On Error GoTo Erro_MontaSet
        'VERIFIC SE A CONEXAO EXISTE
        If mCnx Is Nothing Then
            Call CR77Lib.oErr.CR_ExibeErros(1002, "", 16, "Método: MontaSet", 1)
            mRetorno = 2
            Exit Sub
        End If
        'VERIFICA SE O BANCO FOI DEFINIDO
        If mTipoBanco = -1 Then
            Call CR77Lib.oErr.CR_ExibeErros(1020, "", 16, "Método: MontaSet", 1)
            mRetorno = 2
            Exit Sub
        End If


        tabelas = ""
        'Definicoes dos objetos locais
        mDset = Nothing
        mDset = New ADODB.Recordset
        tabelas = "SELECT * FROM ESO_CAD_TRABALHADOR"
        tabelas = tabelas & " WHERE "
        tabelas = tabelas & " DataGeracao = @" & mDataGeracao
        tabelas = tabelas & " AND HoraGeracao =$[" & mHoraGeracao & "]"
        tabelas = tabelas & " AND CodEmpresa =$[" & mCodEmpresa & "]"
        tabelas = tabelas & " AND NroFilial = %" & mNroFilial
        ' mTipoEvento chooses the event code. For example, 5 adds Evento = S-2205 and 7 adds
        ' S-2305. Any value outside 1 to 7 adds no event filter, so every event in the generation
        ' is returned.
        If mTipoEvento = 1 Then
            tabelas = tabelas & " AND Evento =$[" & "S-2100" & "]"
        ElseIf mTipoEvento = 2 Then
            tabelas = tabelas & " AND Evento =$[" & "S-2200" & "]"
        ElseIf mTipoEvento = 3 Then
            tabelas = tabelas & " AND Evento =$[" & "S-2300" & "]"
        ElseIf mTipoEvento = 4 Then
            tabelas = tabelas & " AND Evento =$[" & "S-2190" & "]"
        ElseIf mTipoEvento = 5 Then
            tabelas = tabelas & " AND Evento =$[" & "S-2205" & "]"
        ElseIf mTipoEvento = 6 Then
            tabelas = tabelas & " AND Evento =$[" & "S-2206" & "]"
        ElseIf mTipoEvento = 7 Then
            tabelas = tabelas & " AND Evento =$[" & "S-2305" & "]"
        End If
        ' When mTotalSet is False the query is limited to the current chvIdentificacao. When it is
        ' True, every worker of the generation is returned, sorted by branch and then name.
        If Not (mTotalSet) Then
            tabelas = tabelas & " AND chvIdentificacao =$[" & mchvIdentificacao & "]"
        Else
            tabelas = tabelas & " Order By NroFilial, nomeTrab ASC"
        End If

        With CR77Lib.oSQL
            If .CR_Traduz(tabelas, False) Then
                ' Passa para SQL
                mDset = mCnx.Execute(.CR_SQLGerado, , 0)
            Else
                Call CR77Lib.oErr.CR_ExibeErros(1019, .CR_MsgErro & vbCrLf & .CR_SQLGerado, 16, "Método: MontaSet", 0)
                mRetorno = 2
                Exit Sub
            End If
        End With


        If mDset.EOF Then
            mRetorno = 1
            Exit Sub
        End If
        Call sMoveDados()
        Exit Sub


Erro_MontaSet:
        Call CR77Lib.oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Método: MontaSet", 0)
        mRetorno = 2
    End Sub

    ''' <summary>
    ''' Checks whether a row exists for the full five-column key, setting mChaveExiste to match and
    ''' mBuscaChave to True once the query has run. Unlike BuscaChave, it does not read Exportado,
    ''' so mExportado keeps whatever value it had.
    ''' </summary>
    Public Function BuscaChaveInteira() As Boolean

        Dim tabelas As String
        Dim mDissociated As ADODB.Recordset

        On Error GoTo Erro_BuscaChaveInteira
        'Define Variaveis
        mBuscaChave = False
        BuscaChaveInteira = False

        'VERIFICA SE A CONEXAO ESTA ATIVADA
        If mCnx Is Nothing Then
            Call CR77Lib.oErr.CR_ExibeErros(1002, "", 16, "Método: BuscaChave", 1)
            Exit Function
        End If
        'VERIFICA SE BANCO FOI DEFINIDO
        If mTipoBanco = -1 Then
            Call CR77Lib.oErr.CR_ExibeErros(1020, "", 16, "Método: BuscaChave", 1)
            ' On these early exits mChaveExiste is not changed, only mBuscaChave is cleared.
            Exit Function
        End If


        tabelas = "SELECT * FROM ESO_CAD_TRABALHADOR"
        tabelas = tabelas & " WHERE "
        tabelas = tabelas & " DataGeracao = @" & mDataGeracao
        tabelas = tabelas & " AND HoraGeracao =$[" & mHoraGeracao & "]"
        tabelas = tabelas & " AND CodEmpresa =$[" & mCodEmpresa & "]"
        tabelas = tabelas & " AND NroFilial = %" & mNroFilial
        tabelas = tabelas & " AND chvIdentificacao =$[" & mchvIdentificacao & "]"

        With CR77Lib.oSQL
            If .CR_Traduz(tabelas, False) Then
                ' Passa para SQL
                mDissociated = mCnx.Execute(.CR_SQLGerado, , 0)
            Else
                Call CR77Lib.oErr.CR_ExibeErros(1019, .CR_MsgErro & vbCrLf & .CR_SQLGerado, 16, "Método: BuscaChave", 0)
                ' Jumping to cleanup skips the mBuscaChave = True line, so a translation failure
                ' blocks Salva just as a runtime error does.
                GoTo Erro_BuscaChaveInteira_Resume
            End If
        End With


        If mDissociated.EOF Then
            mChaveExiste = False
            BuscaChaveInteira = False
        Else
            mChaveExiste = True
            BuscaChaveInteira = True
        End If


        ' This is reached only when the query executed, whether or not a row was found. A missing
        ' key is a valid result that makes Salva choose insert.
        mBuscaChave = True

Erro_BuscaChaveInteira_Resume:
        mDissociated = Nothing
        Exit Function

Erro_BuscaChaveInteira:
        Call CR77Lib.oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Método: BuscaChave", 0)
        mBuscaChave = False
        BuscaChaveInteira = False
        Resume Erro_BuscaChaveInteira_Resume

    End Function

    ''' <summary>
    ''' Performs the same key lookup as BuscaChaveInteira and also loads mExportado from the found
    ''' row. Salva writes mExportado back in both the insert and the update, so a flag read here is
    ''' kept unless changed before saving.
    ''' </summary>
    Public Function BuscaChave() As Boolean
        Dim tabelas As String
        Dim mDissociated As ADODB.Recordset

        On Error GoTo Erro_BuscaChave
        'Define Variaveis
        mBuscaChave = False
        BuscaChave = False

        'VERIFICA SE A CONEXAO ESTA ATIVADA
        If mCnx Is Nothing Then
            Call CR77Lib.oErr.CR_ExibeErros(1002, "", 16, "Método: BuscaChave", 1)
            Exit Function
        End If
        'VERIFICA SE BANCO FOI DEFINIDO
        If mTipoBanco = -1 Then
            Call CR77Lib.oErr.CR_ExibeErros(1020, "", 16, "Método: BuscaChave", 1)
            Exit Function
        End If

        ' mExportado is cleared before the query, so a missing row, a null column or a failed
        ' lookup all leave it as "".
        mExportado = ""

        tabelas = "SELECT * FROM ESO_CAD_TRABALHADOR"
        tabelas = tabelas & " WHERE "
        tabelas = tabelas & " DataGeracao = @" & mDataGeracao
        tabelas = tabelas & " AND HoraGeracao =$[" & mHoraGeracao & "]"
        tabelas = tabelas & " AND CodEmpresa =$[" & mCodEmpresa & "]"
        tabelas = tabelas & " AND NroFilial = %" & mNroFilial
        tabelas = tabelas & " AND chvIdentificacao =$[" & mchvIdentificacao & "]"

        With CR77Lib.oSQL
            If .CR_Traduz(tabelas, False) Then
                ' Passa para SQL
                mDissociated = mCnx.Execute(.CR_SQLGerado, , 0)
            Else
                Call CR77Lib.oErr.CR_ExibeErros(1019, .CR_MsgErro & vbCrLf & .CR_SQLGerado, 16, "Método: BuscaChave", 0)
                GoTo Erro_BuscaChave_Resume
            End If
        End With


        If mDissociated.EOF Then
            mChaveExiste = False
            BuscaChave = False
        Else
            mChaveExiste = True
            BuscaChave = True
            If VB6VariantMethods.IsNull6(mDissociated.Fields("Exportado").Value) Then
                mExportado = ""
            Else
                mExportado = mDissociated.Fields("Exportado").Value
            End If
        End If


        mBuscaChave = True

Erro_BuscaChave_Resume:
        ' The recordset is closed through FechaRecordset before its reference is dropped, on both
        ' the normal path and the error path.
        FechaRecordset(mDissociated)
        mDissociated = Nothing
        Exit Function

Erro_BuscaChave:
        ' The handler clears both results and then resumes at cleanup, so the recordset is still
        ' closed after a runtime error.
        Call CR77Lib.oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Método: BuscaChave", 0)
        mBuscaChave = False
        BuscaChave = False
        Resume Erro_BuscaChave_Resume
    End Function

End Class
