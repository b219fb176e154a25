' Reads, saves and deletes rows of ESO_COND_INS_PER_APOS, holding one row at a time in private
' fields exposed as properties, and removes the linked rows in ESO_COND_APOS_RISCO and
' ESO_COND_INS_PER_RISCO whenever it deletes a main row. A caller assigns BDConexao and BDClasse
' and fills the key properties. It then calls MontaSet or BuscaAmbAnterior, which open the shared
' recordset mDset and copy its current row into the fields through sMoveDados, and LeProximo
' advances that same recordset. Writing needs BuscaChave first, because Salva picks INSERT or
' UPDATE from the flags it sets. Failures are not raised to the caller: most methods pass them to
' oErr.CR_ExibeErros and report their outcome through Retorno.
Imports VBLibrary.VB6VariantMethods
Imports VBLibrary.VB6Methods
''' <summary>
''' Implements IDisposable so that callers can release the open recordset and the connection
''' reference through Dispose, which runs Class_Terminate_VB6.
''' </summary>
Class o77EsoCnInPeAp
    Implements IDisposable


    '---------------------------------------------------------------------------------------
    ' Module    : o77EsoCnInPeAp
    ' DateTime  : 25/01/2023 16:17
    ' Purpose   : Classe de acesso a tabela ESO_COND_INS_PER_APOS (ESOCIAL - Condições Ambientais de Trabalho - Insalubres ou Perigosos e para Aposentadoria Especial)
    '---------------------------------------------------------------------------------------


    Private Const ctObj As String = "o77EsoCnInPeAp"
    '----------Chave especificada para mais de um retorno
    Private mChaveExiste As Boolean
    ''' <summary>
    ''' mBuscaChave becomes True only after a BuscaChave call whose query actually ran, and Salva
    ''' refuses to work while it is False. mChaveExiste records whether that query found the row,
    ''' and Salva uses it to choose between INSERT and UPDATE. Neither flag is reset when the key
    ''' properties change later, so both describe the key as it stood at the last BuscaChave call.
    ''' </summary>
    Private mBuscaChave As Boolean
    '----------------------------------------------------
    Private mCnx As ADODB.Connection
    ''' <summary>
    ''' Shared browsing recordset. MontaSet and BuscaAmbAnterior open it, LeProximo moves it, and
    ''' sMoveDados reads its current row. BuscaChave, Exclui, ExcluiVinc and VerifExistenciaAmbiente
    ''' each declare a local variable of the same name, which hides this field, so calling them
    ''' leaves the caller's position in the browsed set unchanged.
    ''' </summary>
    Private mDset As ADODB.Recordset
    ''' <summary>
    ''' Outcome code read through Retorno: 0 after a row was loaded or a write or delete finished, 1
    ''' when no row was found or the set ran past its end, 2 on a precondition, translation or
    ''' database failure. BuscaChave and VerifExistenciaAmbiente return a Boolean instead and never
    ''' change it.
    ''' </summary>
    Private mRetorno As Short
    ''' <summary>
    ''' Every assignment to BDConexao sets this to True. While it is True, MontaSet drops the worker
    ''' and environment filters and returns every row of the generation batch in order. To get a
    ''' single row, assign TotalSet = False after the connection, because assigning the connection
    ''' later turns full-set mode back on.
    ''' </summary>
    Private mTotalSet As Boolean
    Private mOrdemSet As Short
    ''' <summary>
    ''' Database type code from BDClasse. The constructor sets it to -1, and the query methods that
    ''' check it refuse to run while it stays -1. VerifExistenciaAmbiente adds one extra filter when
    ''' it is anything other than 1.
    ''' </summary>
    Private mTipoBanco As Short

    ' colunas

    Private mDataGeracao As Object
    Private mHoraGeracao As String
    Private mCodEmpresa As String
    Private mNroFilial As Short
    Private mcpfTrab As String
    Private mnisTrab As String
    ''' <summary>
    ''' Numeric columns such as this one are set to 0 by sMoveDados when the database value is NULL.
    ''' Salva writes them back as 0, not NULL.
    ''' </summary>
    Private mCodPessoa As Integer
    Private mchvIdentificacao As String
    Private mmatricula As String
    Private mESTipoCategoria As Short
    Private mESTipoVinculo As Short
    Private mDtInicioIntervGeracao As Object
    Private mDtFinalIntervGeracao As Object
    Private mDtGeracao As Object
    Private mIndExportacao As String
    Private mExportado As String
    Private mEvento As String
    Private midEvento As String
    Private mindRetificacao As Short
    Private mnrRecibo As String
    Private mtpAmb As Short
    Private mprocEmi As Short
    Private mverProc As String
    Private mtpInscricao As Short
    Private mnrInscricao As String
    Private mnomeTrab As String
    Private mCodAmbiente As String
    ''' <summary>
    ''' The insalubrity and hazard condition uses three date and environment-code pairs for start,
    ''' change and end. BuscaAmbAnterior checks the end date of this group together with
    ''' AposEspDtFimCondicao.
    ''' </summary>
    Private mInsPerDtIniCondicao As Object
    Private mInsPerIniCodAmbiente As String
    Private mInsPerDtAltCondicao As Object
    Private mInsPerAltCodAmbiente As String
    Private mInsPerDtFimCondicao As Object
    Private mInsPerFimCodAmbiente As String
    ''' <summary>
    ''' The same start, change and end structure as the InsPer group, kept separately for the
    ''' special-retirement condition.
    ''' </summary>
    Private mAposEspDtIniCondicao As Object
    Private mAposEspIniCodAmbiente As String
    Private mAposEspDtAltCondicao As Object
    Private mAposEspAltCodAmbiente As String
    Private mAposEspDtFimCondicao As Object
    Private mAposEspFimCodAmbiente As String
    ''' <summary>
    ''' Receipt number tied to an exported record. VerifExistenciaAmbiente only considers rows where
    ''' this column is filled, and it hands the value back through its first ByRef parameter.
    ''' </summary>
    Private mnrReciboRetorno As String
    Private mChaveAlteracao As String

    ''' <summary>
    ''' DataGeracao, HoraGeracao, CodEmpresa, NroFilial, chvIdentificacao and CodAmbiente together
    ''' form the row key. BuscaChave, the WHERE clause of Salva's UPDATE, and the per-row DELETE
    ''' statements all match on these six columns.
    ''' </summary>
    Public Property DataGeracao() As Object
        Get
            DataGeracao = mDataGeracao
        End Get
        Set(New_Value As Object)
            mDataGeracao = New_Value
        End Set
    End Property
    Public Property HoraGeracao() As String
        Get
            HoraGeracao = mHoraGeracao
        End Get
        Set(New_Value As String)
            mHoraGeracao = New_Value
        End Set
    End Property
    Public Property CodEmpresa() As String
        Get
            CodEmpresa = mCodEmpresa
        End Get
        Set(New_Value As String)
            mCodEmpresa = New_Value
        End Set
    End Property
    Public Property NroFilial() As Short
        Get
            NroFilial = mNroFilial
        End Get
        Set(New_Value As Short)
            mNroFilial = New_Value
        End Set
    End Property
    Public Property cpfTrab() As String
        Get
            cpfTrab = mcpfTrab
        End Get
        Set(New_Value As String)
            mcpfTrab = New_Value
        End Set
    End Property
    Public Property nisTrab() As String
        Get
            nisTrab = mnisTrab
        End Get
        Set(New_Value As String)
            mnisTrab = New_Value
        End Set
    End Property
    Public Property CodPessoa() As Integer
        Get
            CodPessoa = mCodPessoa
        End Get
        Set(New_Value As Integer)
            mCodPessoa = New_Value
        End Set
    End Property
    ''' <summary>
    ''' chvIdentificacao identifies the worker. BuscaAmbAnterior and VerifExistenciaAmbiente match
    ''' it only with CodEmpresa and CodAmbiente, leaving out date, time and branch, so they find
    ''' rows from any earlier generation batch.
    ''' </summary>
    Public Property chvIdentificacao() As String
        Get
            chvIdentificacao = mchvIdentificacao
        End Get
        Set(New_Value As String)
            mchvIdentificacao = New_Value
        End Set
    End Property

    '---------------------------------------------------------------------------------------------------
    ' Function  : BuscaAmbAnterior
    ' DateTime  : 26/01/2023 08:15
    '---------------------------------------------------------------------------------------------------
    '
    Public Sub BuscaAmbAnterior()
        '----------------------------------------------------------------------------------------------------------------------------------------------------------------------------------------------------------------------------
        On Error GoTo Trata_Erro
        '----------------------------------------------------------------------------------------------------------------------------------------------------------------------------------------------------------------------------

        Dim xSQL As String
        Dim w As Short

        ' The guards leave Retorno at 2 without querying when either the connection or the
        ' database type is missing. The fields keep whatever values the caller set.
        If mCnx Is Nothing Then
            w = oErr.CR_ExibeErros(1002, "", 16, "Método: MontaSetMontaSetAmbAnterior", 1)
            mRetorno = 2
            Exit Sub
        End If
        If mTipoBanco = -1 Then
            w = oErr.CR_ExibeErros(1020, "", 16, "Método: MontaSetMontaSetAmbAnterior", 1)
            mRetorno = 2
            Exit Sub
        End If

        ' Replacing the shared recordset discards any set opened earlier by MontaSet, so a
        ' LeProximo loop over that set cannot go on after this call.
        mDset = Nothing
        mDset = New ADODB.Recordset

        xSQL = ""
        ' Selects exported rows ('S') for the same company and worker whose environment differs
        ' from the current CodAmbiente. Branch and batch are ignored. Sorting by generation date
        ' and time descending puts the most recent such row first, and only that row is examined
        ' below.
        xSQL = "SELECT * FROM ESO_COND_INS_PER_APOS"
        xSQL = xSQL & " WHERE "
        xSQL = xSQL & " CodEmpresa =$[" & mCodEmpresa & "]"
        xSQL = xSQL & " AND chvIdentificacao =$[" & mchvIdentificacao & "]"
        xSQL = xSQL & " AND CodAmbiente <>$[" & mCodAmbiente & "]"
        xSQL = xSQL & " AND Exportado = $[S]"

        xSQL = xSQL & " ORDER BY DataGeracao DESC, HoraGeracao DESC"

        ' The SQL is written with $[...] around text values, @ before dates and % before numbers.
        ' oSQL.CR_Traduz must accept it before the CR_SQLGerado text it produces is executed. When
        ' translation fails, the generated text and message are shown and nothing reaches the
        ' database.
        With oSQL
            If .CR_Traduz(xSQL, False) = True Then
                mDset = mCnx.Execute(.CR_SQLGerado, , 0)
            Else
                w = oErr.CR_ExibeErros(1019, .CR_MsgErro & vbCrLf & .CR_SQLGerado, 16, "Método: MontaSetAmbAnterior", 0)
                mRetorno = 2
                Exit Sub
            End If
        End With

        ' No exported row for another environment exists. Retorno becomes 1 and every property
        ' keeps the caller's values.
        If mDset.EOF Then
            mRetorno = 1
            Exit Sub
        End If
        ' When both end dates of the newest row are filled, that earlier environment counts as
        ' closed: Retorno becomes 1 and nothing is loaded. For example, if InsPerDtFimCondicao is
        ' filled but AposEspDtFimCondicao is NULL, the test fails and the row is loaded. Older
        ' rows are never checked here.
        If Not IsNull6(mDset.Fields("InsPerDtFimCondicao").value) And Not IsNull6(mDset.Fields("AposEspDtFimCondicao").value) Then
            mRetorno = 1
            Exit Sub
        End If
        ' Overwrites every field with the earlier row, including the key fields CodAmbiente,
        ' DataGeracao, HoraGeracao and NroFilial, so a later Salva targets that row unless the
        ' caller restores them. A LeProximo after this moves to older rows without repeating the
        ' end-date check.
        sMoveDados()
        Exit Sub
        '----------------------------------------------------------------------------------------------------------------------------------------------------------------------------------------------------------------------------
Trata_Erro:
        ' Any runtime error during the query or the field copy ends here with Retorno 2. Fields
        ' already copied by sMoveDados stay changed.
        w = oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Método: MontaSetMontaSetAmbAnterior", 0)
        mRetorno = 2
        '----------------------------------------------------------------------------------------------------------------------------------------------------------------------------------------------------------------------------
    End Sub

    Public Property matricula() As String
        Get
            matricula = mmatricula
        End Get
        Set(New_Value As String)
            mmatricula = New_Value
        End Set
    End Property
    Public Property ESTipoCategoria() As Short
        Get
            ESTipoCategoria = mESTipoCategoria
        End Get
        Set(New_Value As Short)
            mESTipoCategoria = New_Value
        End Set
    End Property
    Public Property ESTipoVinculo() As Short
        Get
            ESTipoVinculo = mESTipoVinculo
        End Get
        Set(New_Value As Short)
            mESTipoVinculo = New_Value
        End Set
    End Property
    Public Property DtInicioIntervGeracao() As Object
        Get
            DtInicioIntervGeracao = mDtInicioIntervGeracao
        End Get
        Set(New_Value As Object)
            mDtInicioIntervGeracao = New_Value
        End Set
    End Property
    Public Property DtFinalIntervGeracao() As Object
        Get
            DtFinalIntervGeracao = mDtFinalIntervGeracao
        End Get
        Set(New_Value As Object)
            mDtFinalIntervGeracao = New_Value
        End Set
    End Property
    Public Property DtGeracao() As Object
        Get
            DtGeracao = mDtGeracao
        End Get
        Set(New_Value As Object)
            mDtGeracao = New_Value
        End Set
    End Property
    Public Property IndExportacao() As String
        Get
            IndExportacao = mIndExportacao
        End Get
        Set(New_Value As String)
            mIndExportacao = New_Value
        End Set
    End Property
    ''' <summary>
    ''' Exclui and ExcluiVinc treat 'S' and 'E' as exported and never delete such rows.
    ''' BuscaAmbAnterior requires 'S', and VerifExistenciaAmbiente selects both values but only
    ''' reports data for 'S'.
    ''' </summary>
    Public Property Exportado() As String
        Get
            Exportado = mExportado
        End Get
        Set(New_Value As String)
            mExportado = New_Value
        End Set
    End Property
    Public Property Evento() As String
        Get
            Evento = mEvento
        End Get
        Set(New_Value As String)
            mEvento = New_Value
        End Set
    End Property
    Public Property idEvento() As String
        Get
            idEvento = midEvento
        End Get
        Set(New_Value As String)
            midEvento = New_Value
        End Set
    End Property
    Public Property indRetificacao() As Short
        Get
            indRetificacao = mindRetificacao
        End Get
        Set(New_Value As Short)
            mindRetificacao = New_Value
        End Set
    End Property
    Public Property nrRecibo() As String
        Get
            nrRecibo = mnrRecibo
        End Get
        Set(New_Value As String)
            mnrRecibo = New_Value
        End Set
    End Property
    ''' <summary>
    ''' VerifExistenciaAmbiente and ExcluiVinc compare this column with gTipoAmbAtualeSocial, so
    ''' rows saved under another value are invisible to both methods.
    ''' </summary>
    Public Property tpAmb() As Short
        Get
            tpAmb = mtpAmb
        End Get
        Set(New_Value As Short)
            mtpAmb = New_Value
        End Set
    End Property
    Public Property procEmi() As Short
        Get
            procEmi = mprocEmi
        End Get
        Set(New_Value As Short)
            mprocEmi = New_Value
        End Set
    End Property
    Public Property verProc() As String
        Get
            verProc = mverProc
        End Get
        Set(New_Value As String)
            mverProc = New_Value
        End Set
    End Property
    Public Property tpInscricao() As Short
        Get
            tpInscricao = mtpInscricao
        End Get
        Set(New_Value As Short)
            mtpInscricao = New_Value
        End Set
    End Property
    Public Property nrInscricao() As String
        Get
            nrInscricao = mnrInscricao
        End Get
        Set(New_Value As String)
            mnrInscricao = New_Value
        End Set
    End Property
    Public Property nomeTrab() As String
        Get
            nomeTrab = mnomeTrab
        End Get
        Set(New_Value As String)
            mnomeTrab = New_Value
        End Set
    End Property
    Public Property CodAmbiente() As String
        Get
            CodAmbiente = mCodAmbiente
        End Get
        Set(New_Value As String)
            mCodAmbiente = New_Value
        End Set
    End Property

    '---------------------------------------------------------------------------------------------------
    ' Function  : VerifExistenciaAmbiente
    ' DateTime  : 21/02/2023 15:03
    '---------------------------------------------------------------------------------------------------
    '
    Public Function VerifExistenciaAmbiente(ByRef pnrReciboRetorno As String, ByRef pRiscosInPe As String, ByRef pRiscosApEsp As String) As Boolean
        '----------------------------------------------------------------------------------------------------------------------------------------------------------------------------------------------------------------------------
        On Error GoTo Trata_Erro
        '----------------------------------------------------------------------------------------------------------------------------------------------------------------------------------------------------------------------------

        Dim xSQL As String
        Dim w As Short

        ' Both recordsets are local. mDset here hides the class field, so the browsed set and the
        ' loaded properties stay as they were. vBuscaRisco is reused for the two agent-table
        ' queries in turn.
        Dim mDset As ADODB.Recordset
        Dim vBuscaRisco As ADODB.Recordset

        ' These early exits return False before the ByRef parameters are cleared, so the caller's
        ' variables keep their incoming values in this case only.
        If mCnx Is Nothing Then
            w = oErr.CR_ExibeErros(1002, "", 16, "Método: VerifExistenciaAmbiente", 1)
            Exit Function
        End If
        If mTipoBanco = -1 Then
            w = oErr.CR_ExibeErros(1020, "", 16, "Método: VerifExistenciaAmbiente", 1)
            Exit Function
        End If

        ' Clearing the outputs first means every later path, including the not-found branches and
        ' the error path, starts from empty strings.
        pnrReciboRetorno = ""
        pRiscosInPe = ""
        pRiscosApEsp = ""

        'Verificando se ja existe a inclusão de periodo
        'Verificando se já foi Exportado e está entre os 10 dias do registro de retificação para retornar o nrReciboRetorno
        'Assim como pode excluir, altera

        xSQL = ""
        ' Looks for rows of the same company, worker and environment that are exported ('S' or
        ' 'E'), belong to the current gTipoAmbAtualeSocial and carry a receipt number. The
        ' ordering puts the newest generation first, and among equal date and time the highest
        ' receipt wins.
        xSQL = "SELECT * FROM ESO_COND_INS_PER_APOS"
        xSQL = xSQL & " WHERE "
        xSQL = xSQL & " CodEmpresa =$[" & mCodEmpresa & "]"
        xSQL = xSQL & " AND chvIdentificacao =$[" & mchvIdentificacao & "]"
        xSQL = xSQL & " AND CodAmbiente =$[" & mCodAmbiente & "]"
        xSQL = xSQL & " AND (Exportado = $[S] OR Exportado = $[E])"
        xSQL = xSQL & " AND tpAmb = %" & gTipoAmbAtualeSocial
        xSQL = xSQL & " AND nrReciboRetorno Is not Null"
        ' For database types other than 1, an extra condition also excludes rows whose receipt
        ' equals the literal $[@@]. For type 1, the IS NOT NULL test alone applies.
        If mTipoBanco <> 1 Then
            xSQL = xSQL & " AND nrReciboRetorno <> $[@@]"
        End If
        xSQL = xSQL & " ORDER BY DataGeracao DESC, HoraGeracao DESC, nrReciboRetorno DESC"

        With oSQL
            If .CR_Traduz(xSQL, False) = True Then
                mDset = mCnx.Execute(.CR_SQLGerado, , 0)
            Else
                w = oErr.CR_ExibeErros(1019, .CR_MsgErro & vbCrLf & .CR_SQLGerado, 16, "Método: VerifExistenciaAmbiente", 0)
                GoTo Sair
            End If
        End With

        ' Only the first, newest row decides the result. If that row has Exportado 'E', the
        ' function returns False with empty outputs even when older rows with 'S' exist.
        If Not mDset.EOF Then
            If mDset.Fields("Exportado").value = "S" Then
                ' Concatenating with "" turns the field value into a String before it is placed in
                ' the ByRef parameter.
                pnrReciboRetorno = "" & mDset.Fields("nrReciboRetorno").value
                VerifExistenciaAmbiente = True

                'Verificar se já existe alguma Inscrição de Período para X Agente nocivo 
                xSQL = ""
                ' The child query reuses all six key columns of the row just found, so it returns
                ' only the agents recorded with that generation. It sorts them by codAgente.
                xSQL = "SELECT * FROM ESO_COND_INS_PER_RISCO"
                xSQL = xSQL & " WHERE "
                xSQL = xSQL & " DataGeracao = @" & mDset.Fields("DataGeracao").value
                xSQL = xSQL & " AND HoraGeracao =$[" & mDset.Fields("HoraGeracao").value & "]"
                xSQL = xSQL & " AND CodEmpresa =$[" & mDset.Fields("CodEmpresa").value & "]"
                xSQL = xSQL & " AND NroFilial = %" & mDset.Fields("NroFilial").value
                xSQL = xSQL & " AND chvIdentificacao =$[" & mDset.Fields("chvIdentificacao").value & "]"
                xSQL = xSQL & " AND CodAmbiente =$[" & mDset.Fields("CodAmbiente").value & "]"
                xSQL = xSQL & " Order By codAgente ASC"

                With oSQL
                    If .CR_Traduz(xSQL, False) = True Then
                        vBuscaRisco = mCnx.Execute(.CR_SQLGerado, , 0)
                    Else
                        w = oErr.CR_ExibeErros(1019, .CR_MsgErro & vbCrLf & .CR_SQLGerado, 16, "Método: VerifExistenciaAmbiente", 0)
                        GoTo Sair
                    End If
                End With

                ' The agent codes are appended with no separator in codAgente order. For instance,
                ' codes 01 and 05 give "0105", so whoever reads the string must split it by a
                ' known code width.
                Do While Not vBuscaRisco.EOF
                    pRiscosInPe = pRiscosInPe & vBuscaRisco.Fields("codAgente").value
                    vBuscaRisco.MoveNext()
                Loop
                ' Closed before vBuscaRisco is pointed at the second query's result.
                vBuscaRisco.Close()

                'Verificar se já existe alguma Inscrição de Período para X Agente nocivo 
                xSQL = ""
                ' The same six-column key lookup, this time on the special-retirement agent table,
                ' filling pRiscosApEsp.
                xSQL = "SELECT * FROM ESO_COND_APOS_RISCO"
                xSQL = xSQL & " WHERE "
                xSQL = xSQL & " DataGeracao = @" & mDset.Fields("DataGeracao").value
                xSQL = xSQL & " AND HoraGeracao =$[" & mDset.Fields("HoraGeracao").value & "]"
                xSQL = xSQL & " AND CodEmpresa =$[" & mDset.Fields("CodEmpresa").value & "]"
                xSQL = xSQL & " AND NroFilial = %" & mDset.Fields("NroFilial").value
                xSQL = xSQL & " AND chvIdentificacao =$[" & mDset.Fields("chvIdentificacao").value & "]"
                xSQL = xSQL & " AND CodAmbiente =$[" & mDset.Fields("CodAmbiente").value & "]"
                xSQL = xSQL & " Order By codAgente ASC"

                With oSQL
                    If .CR_Traduz(xSQL, False) = True Then
                        vBuscaRisco = mCnx.Execute(.CR_SQLGerado, , 0)
                    Else
                        w = oErr.CR_ExibeErros(1019, .CR_MsgErro & vbCrLf & .CR_SQLGerado, 16, "Método: VerifExistenciaAmbiente", 0)
                        GoTo Sair
                    End If
                End With

                ' This second set is left open here and is released at Sair together with mDset.
                Do While Not vBuscaRisco.EOF
                    pRiscosApEsp = pRiscosApEsp & vBuscaRisco.Fields("codAgente").value
                    vBuscaRisco.MoveNext()
                Loop
            Else
                ' The newest row exists but is not 'S', so the outputs are reset and the function
                ' reports False.
                pnrReciboRetorno = ""
                pRiscosInPe = ""
                pRiscosApEsp = ""
                VerifExistenciaAmbiente = False
            End If
        Else
            ' No exported row with a receipt exists for this worker and environment, so the
            ' outputs are reset and the function reports False.
            pnrReciboRetorno = ""
            pRiscosInPe = ""
            pRiscosApEsp = ""
            VerifExistenciaAmbiente = False
        End If


' Every path that passes the guards ends here, including translation failures and the error
' handler, so both recordset variables are handed to FechaRecordset and dropped.
Sair:
        FechaRecordset(mDset)
        FechaRecordset(vBuscaRisco)
        mDset = Nothing
        vBuscaRisco = Nothing
        Exit Function
        '----------------------------------------------------------------------------------------------------------------------------------------------------------------------------------------------------------------------------
Trata_Erro:
        ' The result becomes False, but if the error happened during an agent loop the ByRef
        ' strings may already hold part of the codes.
        w = oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Método: VerifExistenciaAmbiente", 0)
        VerifExistenciaAmbiente = False
        Resume Sair
        Resume
        '----------------------------------------------------------------------------------------------------------------------------------------------------------------------------------------------------------------------------
    End Function
    Public Property InsPerDtIniCondicao() As Object
        Get
            InsPerDtIniCondicao = mInsPerDtIniCondicao
        End Get
        Set(New_Value As Object)
            mInsPerDtIniCondicao = New_Value
        End Set
    End Property
    Public Property InsPerIniCodAmbiente() As String
        Get
            InsPerIniCodAmbiente = mInsPerIniCodAmbiente
        End Get
        Set(New_Value As String)
            mInsPerIniCodAmbiente = New_Value
        End Set
    End Property
    Public Property InsPerDtAltCondicao() As Object
        Get
            InsPerDtAltCondicao = mInsPerDtAltCondicao
        End Get
        Set(New_Value As Object)
            mInsPerDtAltCondicao = New_Value
        End Set
    End Property
    Public Property InsPerAltCodAmbiente() As String
        Get
            InsPerAltCodAmbiente = mInsPerAltCodAmbiente
        End Get
        Set(New_Value As String)
            mInsPerAltCodAmbiente = New_Value
        End Set
    End Property
    Public Property InsPerDtFimCondicao() As Object
        Get
            InsPerDtFimCondicao = mInsPerDtFimCondicao
        End Get
        Set(New_Value As Object)
            mInsPerDtFimCondicao = New_Value
        End Set
    End Property
    Public Property InsPerFimCodAmbiente() As String
        Get
            InsPerFimCodAmbiente = mInsPerFimCodAmbiente
        End Get
        Set(New_Value As String)
            mInsPerFimCodAmbiente = New_Value
        End Set
    End Property
    Public Property AposEspDtIniCondicao() As Object
        Get
            AposEspDtIniCondicao = mAposEspDtIniCondicao
        End Get
        Set(New_Value As Object)
            mAposEspDtIniCondicao = New_Value
        End Set
    End Property
    Public Property AposEspIniCodAmbiente() As String
        Get
            AposEspIniCodAmbiente = mAposEspIniCodAmbiente
        End Get
        Set(New_Value As String)
            mAposEspIniCodAmbiente = New_Value
        End Set
    End Property
    Public Property AposEspDtAltCondicao() As Object
        Get
            AposEspDtAltCondicao = mAposEspDtAltCondicao
        End Get
        Set(New_Value As Object)
            mAposEspDtAltCondicao = New_Value
        End Set
    End Property
    Public Property AposEspAltCodAmbiente() As String
        Get
            AposEspAltCodAmbiente = mAposEspAltCodAmbiente
        End Get
        Set(New_Value As String)
            mAposEspAltCodAmbiente = New_Value
        End Set
    End Property
    Public Property AposEspDtFimCondicao() As Object
        Get
            AposEspDtFimCondicao = mAposEspDtFimCondicao
        End Get
        Set(New_Value As Object)
            mAposEspDtFimCondicao = New_Value
        End Set
    End Property
    Public Property AposEspFimCodAmbiente() As String
        Get
            AposEspFimCodAmbiente = mAposEspFimCodAmbiente
        End Get
        Set(New_Value As String)
            mAposEspFimCodAmbiente = New_Value
        End Set
    End Property
    Public Property nrReciboRetorno() As String
        Get
            nrReciboRetorno = mnrReciboRetorno
        End Get
        Set(New_Value As String)
            mnrReciboRetorno = New_Value
        End Set
    End Property
    Public Property ChaveAlteracao() As String
        Get
            ChaveAlteracao = mChaveAlteracao
        End Get
        Set(New_Value As String)
            mChaveAlteracao = New_Value
        End Set
    End Property
    ''' <summary>
    ''' Assigning a connection also sets mTotalSet to True, so assignment order relative to TotalSet
    ''' matters (see mTotalSet). Reading the property returns the stored connection reference.
    ''' </summary>
    Public Property BDConexao() As ADODB.Connection
        Get
            BDConexao = mCnx
        End Get
        Set(New_Value As ADODB.Connection)
            mCnx = New ADODB.Connection
            mCnx = New_Value
            mTotalSet = True
        End Set
    End Property
    ''' <summary>
    ''' Check this after MontaSet, LeProximo, BuscaAmbAnterior, Salva, Exclui and ExcluiVinc; its
    ''' meaning is described at mRetorno.
    ''' </summary>
    Public ReadOnly Property Retorno() As Short
        Get
            Retorno = mRetorno
        End Get
    End Property
    Public WriteOnly Property TotalSet() As Boolean
        Set(New_Value As Boolean)
            mTotalSet = New_Value
        End Set
    End Property
    ''' <summary>
    ''' Must be assigned before any query method that checks mTipoBanco, because those methods
    ''' refuse the constructor's value of -1.
    ''' </summary>
    Public WriteOnly Property BDClasse() As Short
        Set(New_Value As Short)
            mTipoBanco = New_Value
        End Set
    End Property
    Public WriteOnly Property OrdemSet() As Short
        Set(New_Value As Short)
            mOrdemSet = New_Value
        End Set
    End Property


    '---------------------------------------------------------------------------------------------------
    ' Procedure : MontaSet
    ' DateTime  : 25/01/2023 16:17
    '---------------------------------------------------------------------------------------------------
    '
    Public Sub MontaSet()
        '----------------------------------------------------------------------------------------------------------------------------------------------------------------------------------------------------------------------------
        On Error GoTo Trata_Erro
        '----------------------------------------------------------------------------------------------------------------------------------------------------------------------------------------------------------------------------

        Dim xSQL As String
        Dim w As Short

        ' The guards match BuscaAmbAnterior: no connection or unset database type leads to Retorno
        ' 2 with no query.
        If mCnx Is Nothing Then
            w = oErr.CR_ExibeErros(1002, "", 16, "Método: MontaSet", 1)
            mRetorno = 2
            Exit Sub
        End If
        If mTipoBanco = -1 Then
            w = oErr.CR_ExibeErros(1020, "", 16, "Método: MontaSet", 1)
            mRetorno = 2
            Exit Sub
        End If

        ' Any set opened earlier is replaced, so the position LeProximo was using is lost.
        mDset = Nothing
        mDset = New ADODB.Recordset

        xSQL = ""
        ' The date, time, company and branch filters are always applied. They pick one generation
        ' batch, and the remaining filters decide whether one row or the whole batch is returned.
        xSQL = "SELECT * FROM ESO_COND_INS_PER_APOS"
        xSQL = xSQL & " WHERE "
        xSQL = xSQL & " DataGeracao = @" & mDataGeracao
        xSQL = xSQL & " AND HoraGeracao =$[" & mHoraGeracao & "]"
        xSQL = xSQL & " AND CodEmpresa =$[" & mCodEmpresa & "]"
        xSQL = xSQL & " AND NroFilial = %" & mNroFilial

        'Quando existir registro de Ambiente enviado em outro evento 114801829
        If gAbrirSomenteEvento = True And midEvento <> "" Then
            xSQL = xSQL & " AND Idevento =$[" & midEvento & "]"
            gAbrirSomenteEvento = False
        End If

        ' With mTotalSet False the full six-column key gives at most one row. With it True every
        ' worker and environment of the batch is returned, sorted by branch, environment and
        ' worker name. For example, two workers in one batch give two rows: this call loads the
        ' first and LeProximo loads the second.
        If mTotalSet = False Then
            xSQL = xSQL & " AND chvIdentificacao =$[" & mchvIdentificacao & "]"
            xSQL = xSQL & " AND CodAmbiente =$[" & mCodAmbiente & "]"
        Else
            xSQL = xSQL & " Order By NroFilial, CodAmbiente , nomeTrab ASC"
        End If
        With oSQL
            If .CR_Traduz(xSQL, False) = True Then
                mDset = mCnx.Execute(.CR_SQLGerado, , 0)
            Else
                w = oErr.CR_ExibeErros(1019, .CR_MsgErro & vbCrLf & .CR_SQLGerado, 16, "Método: MontaSet", 0)
                mRetorno = 2
                Exit Sub
            End If
        End With

        ' Nothing matched. Retorno becomes 1 and every property keeps its previous value.
        If mDset.EOF Then
            mRetorno = 1
            Exit Sub
        End If
        ' Loads the first row of the set and sets Retorno to 0, or to 2 if a field cannot be
        ' copied.
        sMoveDados()
        Exit Sub
        '----------------------------------------------------------------------------------------------------------------------------------------------------------------------------------------------------------------------------
Trata_Erro:
        w = oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Método: MontaSet", 0)
        mRetorno = 2
        '----------------------------------------------------------------------------------------------------------------------------------------------------------------------------------------------------------------------------
    End Sub
    '---------------------------------------------------------------------------------------------------
    ' Function  : BuscaChave
    ' DateTime  : 25/01/2023 16:19
    ' Purpose   : Verificar se a Chave especificada Já Existe na Tabela
    '---------------------------------------------------------------------------------------------------
    '
    Public Function BuscaChave() As Boolean
        '----------------------------------------------------------------------------------------------------------------------------------------------------------------------------------------------------------------------------
        On Error GoTo Trata_Erro
        '----------------------------------------------------------------------------------------------------------------------------------------------------------------------------------------------------------------------------

        Dim xSQL As String
        Dim mDset As ADODB.Recordset
        Dim w As Short

        ' Both flags are cleared first, so a call that fails a guard or the query leaves Salva
        ' blocked until a later BuscaChave succeeds.
        mBuscaChave = False
        BuscaChave = False

        If mCnx Is Nothing Then
            w = oErr.CR_ExibeErros(1002, "", 16, "Método: BuscaChave", 1)
            Exit Function
        End If
        If mTipoBanco = -1 Then
            w = oErr.CR_ExibeErros(1020, "", 16, "Método: BuscaChave", 1)
            Exit Function
        End If

        xSQL = ""
        ' Exact lookup on all six key columns. It uses the same WHERE clause as Salva's UPDATE, so
        ' a True result means that UPDATE will address an existing row.
        xSQL = "SELECT * FROM ESO_COND_INS_PER_APOS"
        xSQL = xSQL & " WHERE "
        xSQL = xSQL & " DataGeracao = @" & mDataGeracao
        xSQL = xSQL & " AND HoraGeracao =$[" & mHoraGeracao & "]"
        xSQL = xSQL & " AND CodEmpresa =$[" & mCodEmpresa & "]"
        xSQL = xSQL & " AND NroFilial = %" & mNroFilial
        xSQL = xSQL & " AND chvIdentificacao =$[" & mchvIdentificacao & "]"
        xSQL = xSQL & " AND CodAmbiente =$[" & mCodAmbiente & "]"

        With oSQL
            If .CR_Traduz(xSQL, False) = True Then
                mDset = mCnx.Execute(.CR_SQLGerado, , 0)
            Else
                w = oErr.CR_ExibeErros(1019, .CR_MsgErro & vbCrLf & .CR_SQLGerado, 16, "Método: BuscaChave", 0)
                GoTo Sair
            End If
        End With


        ' Only whether a row exists is recorded; the row's values are not copied into the
        ' properties.
        If mDset.EOF Then
            mChaveExiste = False
            BuscaChave = False
        Else
            mChaveExiste = True
            BuscaChave = True
        End If
        ' Set only after the lookup completed. Translation failures jump past this line to Sair,
        ' and runtime errors reach the handler, so both leave Salva blocked.
        mBuscaChave = True

' The local recordset is released on every exit path, including the error path through Resume
' Sair.
Sair:
        FechaRecordset(mDset)
        mDset = Nothing
        Exit Function
        '----------------------------------------------------------------------------------------------------------------------------------------------------------------------------------------------------------------------------
Trata_Erro:
        w = oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Método: BuscaChave", 0)
        mBuscaChave = False
        BuscaChave = False
        Resume Sair
        '----------------------------------------------------------------------------------------------------------------------------------------------------------------------------------------------------------------------------
    End Function
    '---------------------------------------------------------------------------------------------------
    ' Procedure : ExcluiVinc
    ' DateTime  : 02/02/2023 17:48
    '---------------------------------------------------------------------------------------------------
    '
    Public Sub ExcluiVinc()
        '----------------------------------------------------------------------------------------------------------------------------------------------------------------------------------------------------------------------------
        On Error GoTo Trata_Erro
        '----------------------------------------------------------------------------------------------------------------------------------------------------------------------------------------------------------------------------

        Dim xSQL As String
        ' A local recordset hides the shared field, so deleting leaves any browsing set open.
        Dim mDset As ADODB.Recordset
        Dim xNewSQL As String
        Dim w As Short


        ' Selects every not-yet-exported row of this company, branch, worker and environment,
        ' whatever its generation date and time, for the current gTipoAmbAtualeSocial. Exportado
        ' IS NULL is tested separately because a NULL never satisfies the <> comparisons. For
        ' example, a row with 'N' is removed and rows with 'S' or 'E' remain.
        xSQL = "SELECT * FROM ESO_COND_INS_PER_APOS"
        xSQL = xSQL & " WHERE "
        xSQL = xSQL & " CodEmpresa =$[" & mCodEmpresa & "]"
        xSQL = xSQL & " AND NroFilial = %" & mNroFilial
        xSQL = xSQL & " AND chvIdentificacao =$[" & mchvIdentificacao & "]"
        xSQL = xSQL & " AND CodAmbiente =$[" & mCodAmbiente & "]"
        xSQL = xSQL & " AND (Exportado Is Null OR (Exportado <> $[S] AND Exportado <> $[E]))"
        xSQL = xSQL & " AND tpAmb = %" & gTipoAmbAtualeSocial

        With oSQL
            If .CR_Traduz(xSQL, False) = True Then
                mDset = mCnx.Execute(.CR_SQLGerado, , 0)
            Else
                w = oErr.CR_ExibeErros(1019, .CR_MsgErro & vbCrLf & .CR_SQLGerado, 16, "Método: Exclui", 0)
                mRetorno = 2
                Exit Sub
            End If
        End With

        ' For each selected row, the main row is deleted first and then its agent rows in both
        ' child tables, each by the row's own date and time.
        Do Until mDset.EOF

            ' The DELETE uses the key values read from the current row, so only that generation's
            ' record is removed.
            xNewSQL = "DELETE FROM ESO_COND_INS_PER_APOS"
            xNewSQL = xNewSQL & " WHERE "
            xNewSQL = xNewSQL & " DataGeracao = @" & mDset.Fields("DataGeracao").value
            xNewSQL = xNewSQL & " AND HoraGeracao =$[" & mDset.Fields("HoraGeracao").value & "]"
            xNewSQL = xNewSQL & " AND CodEmpresa =$[" & mDset.Fields("CodEmpresa").value & "]"
            xNewSQL = xNewSQL & " AND NroFilial = %" & mDset.Fields("NroFilial").value
            xNewSQL = xNewSQL & " AND chvIdentificacao =$[" & mDset.Fields("chvIdentificacao").value & "]"
            xNewSQL = xNewSQL & " AND CodAmbiente =$[" & mDset.Fields("CodAmbiente").value & "]"

            With oSQL
                If .CR_Traduz(xNewSQL, False) = True Then
                    mCnx.Execute(.CR_SQLGerado)
                Else
                    w = oErr.CR_ExibeErros(1019, .CR_MsgErro & vbCrLf & .CR_SQLGerado, 16, "Método: Exclui", 0)
                    mRetorno = 2
                    Exit Sub
                End If
            End With

            '>-----------------------------------------------------------------------------

            xNewSQL = "DELETE FROM ESO_COND_APOS_RISCO"
            ' Removes the special-retirement agent rows linked to the same six-part key.
            xNewSQL = xNewSQL & " WHERE "
            xNewSQL = xNewSQL & " DataGeracao = @" & mDset.Fields("DataGeracao").value
            xNewSQL = xNewSQL & " AND HoraGeracao =$[" & mDset.Fields("HoraGeracao").value & "]"
            xNewSQL = xNewSQL & " AND CodEmpresa =$[" & mDset.Fields("CodEmpresa").value & "]"
            xNewSQL = xNewSQL & " AND NroFilial = %" & mDset.Fields("NroFilial").value
            xNewSQL = xNewSQL & " AND chvIdentificacao =$[" & mDset.Fields("chvIdentificacao").value & "]"
            xNewSQL = xNewSQL & " AND CodAmbiente =$[" & mDset.Fields("CodAmbiente").value & "]"

            With oSQL
                If .CR_Traduz(xNewSQL, False) = True Then
                    mCnx.Execute(.CR_SQLGerado)
                Else
                    w = oErr.CR_ExibeErros(1019, .CR_MsgErro & vbCrLf & .CR_SQLGerado, 16, "Método: Exclui", 0)
                    mRetorno = 2
                    Exit Sub
                End If
            End With

            '_------------------------------------------------------------------------

            xNewSQL = "DELETE FROM ESO_COND_INS_PER_RISCO"
            ' The company, branch, worker and environment come from the properties instead of the
            ' row. They match the row anyway, because the selection above filtered on exactly
            ' these values.
            xNewSQL = xNewSQL & " WHERE "
            xNewSQL = xNewSQL & " DataGeracao = @" & mDset.Fields("DataGeracao").value
            xNewSQL = xNewSQL & " AND HoraGeracao =$[" & mDset.Fields("HoraGeracao").value & "]"
            xNewSQL = xNewSQL & " AND CodEmpresa =$[" & mCodEmpresa & "]"
            xNewSQL = xNewSQL & " AND NroFilial = %" & mNroFilial
            xNewSQL = xNewSQL & " AND chvIdentificacao =$[" & mchvIdentificacao & "]"
            xNewSQL = xNewSQL & " AND CodAmbiente =$[" & mCodAmbiente & "]"

            With oSQL
                If .CR_Traduz(xNewSQL, False) = True Then
                    mCnx.Execute(.CR_SQLGerado)
                Else
                    w = oErr.CR_ExibeErros(1019, .CR_MsgErro & vbCrLf & .CR_SQLGerado, 16, "Método: Exclui", 0)
                    mRetorno = 2
                    Exit Sub
                End If
            End With

            ' Moves on to the next generation of the same worker and environment.
            mDset.MoveNext()
        Loop

' Reached by falling out of the loop, so Retorno is 0 even when no row matched. Translation
' failures leave earlier deletions in place and exit with Retorno 2.
Trata_Sair:
        mRetorno = 0
        Exit Sub
        '----------------------------------------------------------------------------------------------------------------------------------------------------------------------------------------------------------------------------
Trata_Erro:
        ' A runtime error stops the loop with Retorno 2. Statements already executed are not
        ' undone here.
        w = oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Método: Exclui", 0)
        mRetorno = 2
        '----------------------------------------------------------------------------------------------------------------------------------------------------------------------------------------------------------------------------
    End Sub


    '---------------------------------------------------------------------------------------------------
    ' Procedure : Salva
    ' DateTime  : 25/01/2023 16:24
    '---------------------------------------------------------------------------------------------------
    '
    Public Sub Salva(ByVal pModo As Short)
        '----------------------------------------------------------------------------------------------------------------------------------------------------------------------------------------------------------------------------
        On Error GoTo Trata_Erro
        '----------------------------------------------------------------------------------------------------------------------------------------------------------------------------------------------------------------------------

        Dim xSQL As String
        Dim w As Short

        ' BuscaChave must have run successfully for the current key; otherwise nothing is written
        ' and Retorno becomes 2.
        If mBuscaChave = False Then
            w = oErr.CR_ExibeErros(1024, "", 16, "Método: Salva", 1)
            mRetorno = 2
            Exit Sub
        End If
        ' pModo 1 requests an insert and is accepted only when the key was not found. Any value
        ' other than 1 is accepted only when the key was found, and it becomes 0, the update path.
        ' For example, key found with pModo 2 gives an update, while key absent with pModo 0 gives
        ' Retorno 2.
        If mChaveExiste = False Then
            If pModo = 1 Then
                pModo = 1
            Else
                w = oErr.CR_ExibeErros(45, "", 16, "Método: Salva", 0)
                mRetorno = 2
                Exit Sub
            End If
        Else
            If pModo = 1 Then
                w = oErr.CR_ExibeErros(15, "", 16, "Método: Salva", 0)
                mRetorno = 2
                Exit Sub
            Else
                pModo = 0
            End If
        End If
' The error handler jumps back to this label, so the command is rebuilt from the current field
' values and executed again with the same pModo.
Monta_Comando:
        If pModo = 1 Then

            ' The column list and the VALUES list below must stay in the same order. Each of the
            ' 41 fields is written, key columns included.
            xSQL = "INSERT INTO ESO_COND_INS_PER_APOS("
            xSQL = xSQL & "DataGeracao,"
            xSQL = xSQL & "HoraGeracao,"
            xSQL = xSQL & "CodEmpresa,"
            xSQL = xSQL & "NroFilial,"
            xSQL = xSQL & "cpfTrab,"
            xSQL = xSQL & "nisTrab,"
            xSQL = xSQL & "CodPessoa,"
            xSQL = xSQL & "chvIdentificacao,"
            xSQL = xSQL & "matricula,"
            xSQL = xSQL & "ESTipoCategoria,"
            xSQL = xSQL & "ESTipoVinculo,"
            xSQL = xSQL & "DtInicioIntervGeracao,"
            xSQL = xSQL & "DtFinalIntervGeracao,"
            xSQL = xSQL & "DtGeracao,"
            xSQL = xSQL & "IndExportacao,"
            xSQL = xSQL & "Exportado,"
            xSQL = xSQL & "Evento,"
            xSQL = xSQL & "idEvento,"
            xSQL = xSQL & "indRetificacao,"
            xSQL = xSQL & "nrRecibo,"
            xSQL = xSQL & "tpAmb,"
            xSQL = xSQL & "procEmi,"
            xSQL = xSQL & "verProc,"
            xSQL = xSQL & "tpInscricao,"
            xSQL = xSQL & "nrInscricao,"
            xSQL = xSQL & "nomeTrab,"
            xSQL = xSQL & "CodAmbiente,"
            xSQL = xSQL & "InsPerDtIniCondicao,"
            xSQL = xSQL & "InsPerIniCodAmbiente,"
            xSQL = xSQL & "InsPerDtAltCondicao,"
            xSQL = xSQL & "InsPerAltCodAmbiente,"
            xSQL = xSQL & "InsPerDtFimCondicao,"
            xSQL = xSQL & "InsPerFimCodAmbiente,"
            xSQL = xSQL & "AposEspDtIniCondicao,"
            xSQL = xSQL & "AposEspIniCodAmbiente,"
            xSQL = xSQL & "AposEspDtAltCondicao,"
            xSQL = xSQL & "AposEspAltCodAmbiente,"
            xSQL = xSQL & "AposEspDtFimCondicao,"
            xSQL = xSQL & "AposEspFimCodAmbiente,"
            xSQL = xSQL & "nrReciboRetorno,"
            xSQL = xSQL & "ChaveAlteracao)"
            xSQL = xSQL & " VALUES ("

            ' A blank date, such as the "" that sMoveDados stores for NULL, is written as NULL.
            ' Any other value is passed with the @ date marker for CR_Traduz to translate.
            If Trim(mDataGeracao) = "" Then
                xSQL = xSQL & "NULL,"
            Else
                xSQL = xSQL & "@" & mDataGeracao & ","
            End If
            ' Text fields are wrapped in $[...] and numeric ones take the % prefix. An empty text
            ' field is written as an empty string, not NULL.
            xSQL = xSQL & "$[" & mHoraGeracao & "],"
            xSQL = xSQL & "$[" & mCodEmpresa & "],"
            xSQL = xSQL & "%" & mNroFilial & ","
            xSQL = xSQL & "$[" & mcpfTrab & "],"
            xSQL = xSQL & "$[" & mnisTrab & "],"
            xSQL = xSQL & "%" & mCodPessoa & ","
            xSQL = xSQL & "$[" & mchvIdentificacao & "],"
            xSQL = xSQL & "$[" & mmatricula & "],"
            xSQL = xSQL & "%" & mESTipoCategoria & ","
            xSQL = xSQL & "%" & mESTipoVinculo & ","
            If Trim(mDtInicioIntervGeracao) = "" Then
                xSQL = xSQL & "NULL,"
            Else
                xSQL = xSQL & "@" & mDtInicioIntervGeracao & ","
            End If
            If Trim(mDtFinalIntervGeracao) = "" Then
                xSQL = xSQL & "NULL,"
            Else
                xSQL = xSQL & "@" & mDtFinalIntervGeracao & ","
            End If
            If Trim(mDtGeracao) = "" Then
                xSQL = xSQL & "NULL,"
            Else
                xSQL = xSQL & "@" & mDtGeracao & ","
            End If
            xSQL = xSQL & "$[" & mIndExportacao & "],"
            xSQL = xSQL & "$[" & mExportado & "],"
            xSQL = xSQL & "$[" & mEvento & "],"
            xSQL = xSQL & "$[" & midEvento & "],"
            xSQL = xSQL & "%" & mindRetificacao & ","
            xSQL = xSQL & "$[" & mnrRecibo & "],"
            xSQL = xSQL & "%" & mtpAmb & ","
            xSQL = xSQL & "%" & mprocEmi & ","
            xSQL = xSQL & "$[" & mverProc & "],"
            xSQL = xSQL & "%" & mtpInscricao & ","
            xSQL = xSQL & "$[" & mnrInscricao & "],"
            xSQL = xSQL & "$[" & mnomeTrab & "],"
            xSQL = xSQL & "$[" & mCodAmbiente & "],"
            If Trim(mInsPerDtIniCondicao) = "" Then
                xSQL = xSQL & "NULL,"
            Else
                xSQL = xSQL & "@" & mInsPerDtIniCondicao & ","
            End If
            xSQL = xSQL & "$[" & mInsPerIniCodAmbiente & "],"
            If Trim(mInsPerDtAltCondicao) = "" Then
                xSQL = xSQL & "NULL,"
            Else
                xSQL = xSQL & "@" & mInsPerDtAltCondicao & ","
            End If
            xSQL = xSQL & "$[" & mInsPerAltCodAmbiente & "],"
            If Trim(mInsPerDtFimCondicao) = "" Then
                xSQL = xSQL & "NULL,"
            Else
                xSQL = xSQL & "@" & mInsPerDtFimCondicao & ","
            End If
            xSQL = xSQL & "$[" & mInsPerFimCodAmbiente & "],"
            If Trim(mAposEspDtIniCondicao) = "" Then
                xSQL = xSQL & "NULL,"
            Else
                xSQL = xSQL & "@" & mAposEspDtIniCondicao & ","
            End If
            xSQL = xSQL & "$[" & mAposEspIniCodAmbiente & "],"
            If Trim(mAposEspDtAltCondicao) = "" Then
                xSQL = xSQL & "NULL,"
            Else
                xSQL = xSQL & "@" & mAposEspDtAltCondicao & ","
            End If
            xSQL = xSQL & "$[" & mAposEspAltCodAmbiente & "],"
            If Trim(mAposEspDtFimCondicao) = "" Then
                xSQL = xSQL & "NULL,"
            Else
                xSQL = xSQL & "@" & mAposEspDtFimCondicao & ","
            End If
            xSQL = xSQL & "$[" & mAposEspFimCodAmbiente & "],"
            xSQL = xSQL & "$[" & mnrReciboRetorno & "],"
            ' The closing parenthesis ends the VALUES list after ChaveAlteracao, matching the end
            ' of the column list.
            xSQL = xSQL & "$[" & mChaveAlteracao & "])"
        Else
            ' Every non-key column is overwritten, so fields the caller never set are written with
            ' their current values. The six key columns appear only in the WHERE clause, so Salva
            ' cannot change a row's key.
            xSQL = "UPDATE ESO_COND_INS_PER_APOS SET "
            xSQL = xSQL & "cpfTrab =$[" & mcpfTrab & "],"
            xSQL = xSQL & "nisTrab =$[" & mnisTrab & "],"
            xSQL = xSQL & "CodPessoa = %" & mCodPessoa & ","
            xSQL = xSQL & "matricula =$[" & mmatricula & "],"
            xSQL = xSQL & "ESTipoCategoria = %" & mESTipoCategoria & ","
            xSQL = xSQL & "ESTipoVinculo = %" & mESTipoVinculo & ","
            ' Unlike the INSERT branch, dates are tested with IsDate6. Any value it rejects, blank
            ' or not, is written as NULL instead of being sent with the @ marker.
            If Not IsDate6(mDtInicioIntervGeracao) Then
                xSQL = xSQL & "DtInicioIntervGeracao = NULL,"
            Else
                xSQL = xSQL & "DtInicioIntervGeracao = @" & mDtInicioIntervGeracao & ","
            End If
            If Not IsDate6(mDtFinalIntervGeracao) Then
                xSQL = xSQL & "DtFinalIntervGeracao = NULL,"
            Else
                xSQL = xSQL & "DtFinalIntervGeracao = @" & mDtFinalIntervGeracao & ","
            End If
            If Not IsDate6(mDtGeracao) Then
                xSQL = xSQL & "DtGeracao = NULL,"
            Else
                xSQL = xSQL & "DtGeracao = @" & mDtGeracao & ","
            End If
            xSQL = xSQL & "IndExportacao =$[" & mIndExportacao & "],"
            xSQL = xSQL & "Exportado =$[" & mExportado & "],"
            xSQL = xSQL & "Evento =$[" & mEvento & "],"
            xSQL = xSQL & "idEvento =$[" & midEvento & "],"
            xSQL = xSQL & "indRetificacao = %" & mindRetificacao & ","
            xSQL = xSQL & "nrRecibo =$[" & mnrRecibo & "],"
            xSQL = xSQL & "tpAmb = %" & mtpAmb & ","
            xSQL = xSQL & "procEmi = %" & mprocEmi & ","
            xSQL = xSQL & "verProc =$[" & mverProc & "],"
            xSQL = xSQL & "tpInscricao = %" & mtpInscricao & ","
            xSQL = xSQL & "nrInscricao =$[" & mnrInscricao & "],"
            xSQL = xSQL & "nomeTrab =$[" & mnomeTrab & "],"
            If Not IsDate6(mInsPerDtIniCondicao) Then
                xSQL = xSQL & "InsPerDtIniCondicao = NULL,"
            Else
                xSQL = xSQL & "InsPerDtIniCondicao = @" & mInsPerDtIniCondicao & ","
            End If
            xSQL = xSQL & "InsPerIniCodAmbiente =$[" & mInsPerIniCodAmbiente & "],"
            If Not IsDate6(mInsPerDtAltCondicao) Then
                xSQL = xSQL & "InsPerDtAltCondicao = NULL,"
            Else
                xSQL = xSQL & "InsPerDtAltCondicao = @" & mInsPerDtAltCondicao & ","
            End If
            xSQL = xSQL & "InsPerAltCodAmbiente =$[" & mInsPerAltCodAmbiente & "],"
            If Not IsDate6(mInsPerDtFimCondicao) Then
                xSQL = xSQL & "InsPerDtFimCondicao = NULL,"
            Else
                xSQL = xSQL & "InsPerDtFimCondicao = @" & mInsPerDtFimCondicao & ","
            End If
            xSQL = xSQL & "InsPerFimCodAmbiente =$[" & mInsPerFimCodAmbiente & "],"
            If Not IsDate6(mAposEspDtIniCondicao) Then
                xSQL = xSQL & "AposEspDtIniCondicao = NULL,"
            Else
                xSQL = xSQL & "AposEspDtIniCondicao = @" & mAposEspDtIniCondicao & ","
            End If
            xSQL = xSQL & "AposEspIniCodAmbiente =$[" & mAposEspIniCodAmbiente & "],"
            If Not IsDate6(mAposEspDtAltCondicao) Then
                xSQL = xSQL & "AposEspDtAltCondicao = NULL,"
            Else
                xSQL = xSQL & "AposEspDtAltCondicao = @" & mAposEspDtAltCondicao & ","
            End If
            xSQL = xSQL & "AposEspAltCodAmbiente =$[" & mAposEspAltCodAmbiente & "],"
            If Not IsDate6(mAposEspDtFimCondicao) Then
                xSQL = xSQL & "AposEspDtFimCondicao = NULL,"
            Else
                xSQL = xSQL & "AposEspDtFimCondicao = @" & mAposEspDtFimCondicao & ","
            End If
            xSQL = xSQL & "AposEspFimCodAmbiente =$[" & mAposEspFimCodAmbiente & "],"
            xSQL = xSQL & "nrReciboRetorno =$[" & mnrReciboRetorno & "],"
            xSQL = xSQL & "ChaveAlteracao =$[" & mChaveAlteracao & "]"

            ' Full six-column key, identical to the one BuscaChave searched for.
            xSQL = xSQL & " WHERE "

            xSQL = xSQL & " DataGeracao = @" & mDataGeracao
            xSQL = xSQL & " AND HoraGeracao =$[" & mHoraGeracao & "]"
            xSQL = xSQL & " AND CodEmpresa =$[" & mCodEmpresa & "]"
            xSQL = xSQL & " AND NroFilial = %" & mNroFilial
            xSQL = xSQL & " AND chvIdentificacao =$[" & mchvIdentificacao & "]"
            xSQL = xSQL & " AND CodAmbiente =$[" & mCodAmbiente & "]"
        End If
        ' Translation failures are shown with the generated text, and the command is not executed.
        With oSQL
            If .CR_Traduz(xSQL, False) = True Then
                mCnx.Execute(.CR_SQLGerado)
            Else
                w = oErr.CR_ExibeErros(1019, .CR_MsgErro & vbCrLf & .CR_SQLGerado, 16, "Método: Salva", 0)
                mRetorno = 2
                Exit Sub
            End If
        End With
        ' Set only after the command ran without a runtime error.
        mRetorno = 0
Trata_Sair:
        Exit Sub
        '----------------------------------------------------------------------------------------------------------------------------------------------------------------------------------------------------------------------------
Trata_Erro:
        ' When the error routine returns 4, execution resumes at Monta_Comando and the same
        ' statement is rebuilt and retried. Any other return gives Retorno 2, and the method
        ' leaves through Trata_Sair.
        If oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Método: Salva", 0) = 4 Then
            Resume Monta_Comando
        End If
        mRetorno = 2
        Resume Trata_Sair
        '----------------------------------------------------------------------------------------------------------------------------------------------------------------------------------------------------------------------------
    End Sub
    '---------------------------------------------------------------------------------------------------
    ' Procedure : sMoveDados
    ' DateTime  : 25/01/2023 16:31
    ' Purpose   : Mover Campos para Propriedades
    '---------------------------------------------------------------------------------------------------
    '
    Private Sub sMoveDados()
        '----------------------------------------------------------------------------------------------------------------------------------------------------------------------------------------------------------------------------
        On Error GoTo Trata_Erro
        '----------------------------------------------------------------------------------------------------------------------------------------------------------------------------------------------------------------------------

        Dim w As Short

        ' No open set, or a set past its end, gives Retorno 1 and leaves every field as it was.
        If mDset Is Nothing Then
            mRetorno = 1
            Exit Sub
        End If

        If mDset.EOF Then
            mRetorno = 1
            Exit Sub
        End If

        ' Each column follows the same rule: NULL becomes "" for text and date fields and 0 for
        ' numeric ones, and otherwise the value is copied. A NULL NroFilial therefore loads as 0,
        ' which in Exclui widens the delete to every branch.
        If IsNull6(mDset.Fields("DataGeracao").value) Then
            mDataGeracao = ""
        Else
            mDataGeracao = mDset.Fields("DataGeracao").value
        End If
        If IsNull6(mDset.Fields("HoraGeracao").value) Then
            mHoraGeracao = ""
        Else
            mHoraGeracao = mDset.Fields("HoraGeracao").value
        End If
        If IsNull6(mDset.Fields("CodEmpresa").value) Then
            mCodEmpresa = ""
        Else
            mCodEmpresa = mDset.Fields("CodEmpresa").value
        End If
        If IsNull6(mDset.Fields("NroFilial").value) Then
            mNroFilial = 0
        Else
            mNroFilial = mDset.Fields("NroFilial").value
        End If
        If IsNull6(mDset.Fields("cpfTrab").value) Then
            mcpfTrab = ""
        Else
            mcpfTrab = mDset.Fields("cpfTrab").value
        End If
        If IsNull6(mDset.Fields("nisTrab").value) Then
            mnisTrab = ""
        Else
            mnisTrab = mDset.Fields("nisTrab").value
        End If
        If IsNull6(mDset.Fields("CodPessoa").value) Then
            mCodPessoa = 0
        Else
            mCodPessoa = mDset.Fields("CodPessoa").value
        End If
        If IsNull6(mDset.Fields("chvIdentificacao").value) Then
            mchvIdentificacao = ""
        Else
            mchvIdentificacao = mDset.Fields("chvIdentificacao").value
        End If
        If IsNull6(mDset.Fields("matricula").value) Then
            mmatricula = ""
        Else
            mmatricula = mDset.Fields("matricula").value
        End If
        If IsNull6(mDset.Fields("ESTipoCategoria").value) Then
            mESTipoCategoria = 0
        Else
            mESTipoCategoria = mDset.Fields("ESTipoCategoria").value
        End If
        If IsNull6(mDset.Fields("ESTipoVinculo").value) Then
            mESTipoVinculo = 0
        Else
            mESTipoVinculo = mDset.Fields("ESTipoVinculo").value
        End If
        ' Non-null dates keep the value returned by the recordset. Salva later appends that value
        ' after the @ marker.
        If IsNull6(mDset.Fields("DtInicioIntervGeracao").value) Then
            mDtInicioIntervGeracao = ""
        Else
            mDtInicioIntervGeracao = mDset.Fields("DtInicioIntervGeracao").value
        End If
        If IsNull6(mDset.Fields("DtFinalIntervGeracao").value) Then
            mDtFinalIntervGeracao = ""
        Else
            mDtFinalIntervGeracao = mDset.Fields("DtFinalIntervGeracao").value
        End If
        If IsNull6(mDset.Fields("DtGeracao").value) Then
            mDtGeracao = ""
        Else
            mDtGeracao = mDset.Fields("DtGeracao").value
        End If
        If IsNull6(mDset.Fields("IndExportacao").value) Then
            mIndExportacao = ""
        Else
            mIndExportacao = mDset.Fields("IndExportacao").value
        End If
        If IsNull6(mDset.Fields("Exportado").value) Then
            mExportado = ""
        Else
            mExportado = mDset.Fields("Exportado").value
        End If
        If IsNull6(mDset.Fields("Evento").value) Then
            mEvento = ""
        Else
            mEvento = mDset.Fields("Evento").value
        End If
        If IsNull6(mDset.Fields("idEvento").value) Then
            midEvento = ""
        Else
            midEvento = mDset.Fields("idEvento").value
        End If
        If IsNull6(mDset.Fields("indRetificacao").value) Then
            mindRetificacao = 0
        Else
            mindRetificacao = mDset.Fields("indRetificacao").value
        End If
        If IsNull6(mDset.Fields("nrRecibo").value) Then
            mnrRecibo = ""
        Else
            mnrRecibo = mDset.Fields("nrRecibo").value
        End If
        If IsNull6(mDset.Fields("tpAmb").value) Then
            mtpAmb = 0
        Else
            mtpAmb = mDset.Fields("tpAmb").value
        End If
        If IsNull6(mDset.Fields("procEmi").value) Then
            mprocEmi = 0
        Else
            mprocEmi = mDset.Fields("procEmi").value
        End If
        If IsNull6(mDset.Fields("verProc").value) Then
            mverProc = ""
        Else
            mverProc = mDset.Fields("verProc").value
        End If
        If IsNull6(mDset.Fields("tpInscricao").value) Then
            mtpInscricao = 0
        Else
            mtpInscricao = mDset.Fields("tpInscricao").value
        End If
        If IsNull6(mDset.Fields("nrInscricao").value) Then
            mnrInscricao = ""
        Else
            mnrInscricao = mDset.Fields("nrInscricao").value
        End If
        If IsNull6(mDset.Fields("nomeTrab").value) Then
            mnomeTrab = ""
        Else
            mnomeTrab = mDset.Fields("nomeTrab").value
        End If
        If IsNull6(mDset.Fields("CodAmbiente").value) Then
            mCodAmbiente = ""
        Else
            mCodAmbiente = mDset.Fields("CodAmbiente").value
        End If
        If IsNull6(mDset.Fields("InsPerDtIniCondicao").value) Then
            mInsPerDtIniCondicao = ""
        Else
            mInsPerDtIniCondicao = mDset.Fields("InsPerDtIniCondicao").value
        End If
        If IsNull6(mDset.Fields("InsPerIniCodAmbiente").value) Then
            mInsPerIniCodAmbiente = ""
        Else
            mInsPerIniCodAmbiente = mDset.Fields("InsPerIniCodAmbiente").value
        End If
        If IsNull6(mDset.Fields("InsPerDtAltCondicao").value) Then
            mInsPerDtAltCondicao = ""
        Else
            mInsPerDtAltCondicao = mDset.Fields("InsPerDtAltCondicao").value
        End If
        If IsNull6(mDset.Fields("InsPerAltCodAmbiente").value) Then
            mInsPerAltCodAmbiente = ""
        Else
            mInsPerAltCodAmbiente = mDset.Fields("InsPerAltCodAmbiente").value
        End If
        If IsNull6(mDset.Fields("InsPerDtFimCondicao").value) Then
            mInsPerDtFimCondicao = ""
        Else
            mInsPerDtFimCondicao = mDset.Fields("InsPerDtFimCondicao").value
        End If
        If IsNull6(mDset.Fields("InsPerFimCodAmbiente").value) Then
            mInsPerFimCodAmbiente = ""
        Else
            mInsPerFimCodAmbiente = mDset.Fields("InsPerFimCodAmbiente").value
        End If
        If IsNull6(mDset.Fields("AposEspDtIniCondicao").value) Then
            mAposEspDtIniCondicao = ""
        Else
            mAposEspDtIniCondicao = mDset.Fields("AposEspDtIniCondicao").value
        End If
        If IsNull6(mDset.Fields("AposEspIniCodAmbiente").value) Then
            mAposEspIniCodAmbiente = ""
        Else
            mAposEspIniCodAmbiente = mDset.Fields("AposEspIniCodAmbiente").value
        End If
        If IsNull6(mDset.Fields("AposEspDtAltCondicao").value) Then
            mAposEspDtAltCondicao = ""
        Else
            mAposEspDtAltCondicao = mDset.Fields("AposEspDtAltCondicao").value
        End If
        If IsNull6(mDset.Fields("AposEspAltCodAmbiente").value) Then
            mAposEspAltCodAmbiente = ""
        Else
            mAposEspAltCodAmbiente = mDset.Fields("AposEspAltCodAmbiente").value
        End If
        If IsNull6(mDset.Fields("AposEspDtFimCondicao").value) Then
            mAposEspDtFimCondicao = ""
        Else
            mAposEspDtFimCondicao = mDset.Fields("AposEspDtFimCondicao").value
        End If
        If IsNull6(mDset.Fields("AposEspFimCodAmbiente").value) Then
            mAposEspFimCodAmbiente = ""
        Else
            mAposEspFimCodAmbiente = mDset.Fields("AposEspFimCodAmbiente").value
        End If
        If IsNull6(mDset.Fields("nrReciboRetorno").value) Then
            mnrReciboRetorno = ""
        Else
            mnrReciboRetorno = mDset.Fields("nrReciboRetorno").value
        End If
        If IsNull6(mDset.Fields("ChaveAlteracao").value) Then
            mChaveAlteracao = ""
        Else
            mChaveAlteracao = mDset.Fields("ChaveAlteracao").value
        End If
        ' Reached only when all columns were copied. A failure on any column leaves the earlier
        ' fields updated and the rest with old values, with Retorno 2.
        mRetorno = 0
        Exit Sub
        '----------------------------------------------------------------------------------------------------------------------------------------------------------------------------------------------------------------------------
Trata_Erro:
        w = oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Método: MoveDados", 0)
        mRetorno = 2
        '----------------------------------------------------------------------------------------------------------------------------------------------------------------------------------------------------------------------------
    End Sub
    '---------------------------------------------------------------------------------------------------
    ' Procedure : Exclui
    ' DateTime  : 25/01/2023 16:32
    '---------------------------------------------------------------------------------------------------
    '
    Public Sub Exclui()
        '----------------------------------------------------------------------------------------------------------------------------------------------------------------------------------------------------------------------------
        On Error GoTo Trata_Erro
        '----------------------------------------------------------------------------------------------------------------------------------------------------------------------------------------------------------------------------

        Dim xSQL As String
        ' A local recordset, as in ExcluiVinc, so the browsing set is left alone.
        Dim mDset As ADODB.Recordset
        Dim xNewSQL As String
        Dim w As Short

        ' Starts from the generation batch (date, time, company) and keeps only rows not yet
        ' exported, so rows with Exportado 'S' or 'E' are never selected.
        xSQL = "SELECT * FROM ESO_COND_INS_PER_APOS"
        xSQL = xSQL & " WHERE "
        xSQL = xSQL & " DataGeracao = @" & mDataGeracao
        xSQL = xSQL & " AND HoraGeracao =$[" & mHoraGeracao & "]"
        xSQL = xSQL & " AND CodEmpresa =$[" & mCodEmpresa & "]"
        xSQL = xSQL & " AND (Exportado Is Null OR (Exportado <> $[S] AND Exportado <> $[E]))"

        ' NroFilial 0 means the whole batch. Every non-exported row of that date, time and company
        ' is deleted across all branches, workers and environments. Any other value narrows the
        ' delete to the single keyed row.
        If mNroFilial <> 0 Then
            xSQL = xSQL & " AND NroFilial = %" & mNroFilial
            xSQL = xSQL & " AND chvIdentificacao =$[" & mchvIdentificacao & "]"
            xSQL = xSQL & " AND CodAmbiente =$[" & mCodAmbiente & "]"
        End If
        With oSQL
            If .CR_Traduz(xSQL, False) = True Then
                mDset = mCnx.Execute(.CR_SQLGerado, , 0)
            Else
                w = oErr.CR_ExibeErros(1019, .CR_MsgErro & vbCrLf & .CR_SQLGerado, 16, "Método: Exclui", 0)
                mRetorno = 2
                Exit Sub
            End If
        End With

        ' The main row and both sets of agent rows are removed for each selected row, in that
        ' order.
        Do Until mDset.EOF

            ' The DELETE repeats the not-exported condition, so a row whose Exportado changed
            ' after the SELECT is left in place.
            xNewSQL = "DELETE FROM ESO_COND_INS_PER_APOS"
            xNewSQL = xNewSQL & " WHERE "
            xNewSQL = xNewSQL & " DataGeracao = @" & mDset.Fields("DataGeracao").value
            xNewSQL = xNewSQL & " AND HoraGeracao =$[" & mDset.Fields("HoraGeracao").value & "]"
            xNewSQL = xNewSQL & " AND CodEmpresa =$[" & mDset.Fields("CodEmpresa").value & "]"
            xNewSQL = xNewSQL & " AND (Exportado Is Null OR (Exportado <> $[S] AND Exportado <> $[E]))"
            xNewSQL = xNewSQL & " AND NroFilial = %" & mDset.Fields("NroFilial").value
            xNewSQL = xNewSQL & " AND chvIdentificacao =$[" & mDset.Fields("chvIdentificacao").value & "]"
            xNewSQL = xNewSQL & " AND CodAmbiente =$[" & mDset.Fields("CodAmbiente").value & "]"

            With oSQL
                If .CR_Traduz(xNewSQL, False) = True Then
                    mCnx.Execute(.CR_SQLGerado)
                Else
                    w = oErr.CR_ExibeErros(1019, .CR_MsgErro & vbCrLf & .CR_SQLGerado, 16, "Método: Exclui", 0)
                    mRetorno = 2
                    ' The selection set is closed before leaving on a translation failure. Rows
                    ' deleted in earlier passes stay deleted.
                    mDset.Close()
                    Exit Sub
                End If
            End With


            ' Agent rows for the special-retirement condition, matched by the row's six key
            ' values.
            xNewSQL = "DELETE FROM ESO_COND_APOS_RISCO"
            xNewSQL = xNewSQL & " WHERE "
            xNewSQL = xNewSQL & " DataGeracao = @" & mDset.Fields("DataGeracao").value
            xNewSQL = xNewSQL & " AND HoraGeracao =$[" & mDset.Fields("HoraGeracao").value & "]"
            xNewSQL = xNewSQL & " AND CodEmpresa =$[" & mDset.Fields("CodEmpresa").value & "]"
            xNewSQL = xNewSQL & " AND NroFilial = %" & mDset.Fields("NroFilial").value
            xNewSQL = xNewSQL & " AND chvIdentificacao =$[" & mDset.Fields("chvIdentificacao").value & "]"
            xNewSQL = xNewSQL & " AND CodAmbiente =$[" & mDset.Fields("CodAmbiente").value & "]"

            With oSQL
                If .CR_Traduz(xNewSQL, False) = True Then
                    mCnx.Execute(.CR_SQLGerado)
                Else
                    w = oErr.CR_ExibeErros(1019, .CR_MsgErro & vbCrLf & .CR_SQLGerado, 16, "Método: Exclui", 0)
                    mRetorno = 2
                    mDset.Close()
                    Exit Sub
                End If
            End With

            '>-----------------------------------------------------------------------------

            xNewSQL = "DELETE FROM ESO_COND_INS_PER_RISCO"
            ' Agent rows for the insalubrity and hazard condition. These child rows are removed
            ' even though only the main row carries the export status.
            xNewSQL = xNewSQL & " WHERE "
            xNewSQL = xNewSQL & " DataGeracao = @" & mDset.Fields("DataGeracao").value
            xNewSQL = xNewSQL & " AND HoraGeracao =$[" & mDset.Fields("HoraGeracao").value & "]"
            xNewSQL = xNewSQL & " AND CodEmpresa =$[" & mDset.Fields("CodEmpresa").value & "]"
            xNewSQL = xNewSQL & " AND NroFilial = %" & mDset.Fields("NroFilial").value
            xNewSQL = xNewSQL & " AND chvIdentificacao =$[" & mDset.Fields("chvIdentificacao").value & "]"
            xNewSQL = xNewSQL & " AND CodAmbiente =$[" & mDset.Fields("CodAmbiente").value & "]"

            With oSQL
                If .CR_Traduz(xNewSQL, False) = True Then
                    mCnx.Execute(.CR_SQLGerado)
                Else
                    w = oErr.CR_ExibeErros(1019, .CR_MsgErro & vbCrLf & .CR_SQLGerado, 16, "Método: Exclui", 0)
                    mRetorno = 2
                    mDset.Close()
                    Exit Sub
                End If
            End With

            mDset.MoveNext()
        Loop

        ' Normal completion: the set is closed and Retorno becomes 0, also when nothing matched.
        mDset.Close()
        mRetorno = 0
        Exit Sub
        '----------------------------------------------------------------------------------------------------------------------------------------------------------------------------------------------------------------------------
Trata_Erro:
        ' A runtime error reports Retorno 2 and releases the set through FechaRecordset. Earlier
        ' deletions stay in effect.
        w = oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Método: Exclui", 0)
        mRetorno = 2
        FechaRecordset(mDset)
        '----------------------------------------------------------------------------------------------------------------------------------------------------------------------------------------------------------------------------
    End Sub
    '---------------------------------------------------------------------------------------------------
    ' Procedure : LeProximo
    ' DateTime  : 25/01/2023 16:32
    '---------------------------------------------------------------------------------------------------
    '
    Public Sub LeProximo()
        '----------------------------------------------------------------------------------------------------------------------------------------------------------------------------------------------------------------------------
        On Error Resume Next
        '----------------------------------------------------------------------------------------------------------------------------------------------------------------------------------------------------------------------------


        If mDset Is Nothing Then
            mRetorno = 1
            Exit Sub
        End If

        ' Errors are ignored through Resume Next, so a failed move still reaches the EOF test.
        ' Example: MontaSet loads row 1 of three; two LeProximo calls load rows 2 and 3, and a
        ' third returns Retorno 1 with the fields still holding row 3.
        mDset.MoveNext()

        If mDset.EOF Then
            mRetorno = 1
            Exit Sub
        End If

        ' Copies the new current row into the fields and sets Retorno.
        sMoveDados()
        '----------------------------------------------------------------------------------------------------------------------------------------------------------------------------------------------------------------------------
    End Sub

    '---------------------------------------------------------------------------------------------------
    ' Procedure : Class_Initialize , recupera situação do DataEnvironment
    '---------------------------------------------------------------------------------------------------

    Private Sub Class_Initialize_VB6()


    End Sub

    '---------------------------------------------------------------------------------------------------
    ' Procedure : Class_Terminate , redefine situação do DataEnvironment
    '---------------------------------------------------------------------------------------------------

    Private Sub Class_Terminate_VB6()
        '----------------------------------------------------------------------------------------------------------------------------------------------------------------------------------------------------------------------------
        On Error Resume Next
        '----------------------------------------------------------------------------------------------------------------------------------------------------------------------------------------------------------------------------

        FechaRecordset(mDset)
        ' Resume Next lets cleanup continue even if closing the recordset raises an error.
        mDset = Nothing

        ' Only this object's reference is dropped. No Close is called on the connection here, so
        ' the connection supplied through BDConexao stays usable by its owner.
        mCnx = Nothing
    End Sub

    Public Sub New()
        MyBase.New()

        'Inicialização das variaveis 
        mChaveExiste = False
        ' Starting state: no key search done, no connection or recordset, and database type -1,
        ' which the query methods reject until BDClasse is set. Text fields start as empty
        ' strings, numeric fields keep their default 0, and the Object date fields are left unset.
        mBuscaChave = False
        mCnx = Nothing
        mDset = Nothing
        mTipoBanco = -1
        mHoraGeracao = ""
        mCodEmpresa = ""
        mcpfTrab = ""
        mnisTrab = ""
        mchvIdentificacao = ""
        mmatricula = ""
        mIndExportacao = ""
        mExportado = ""
        mEvento = ""
        midEvento = ""
        mnrRecibo = ""
        mverProc = ""
        mnrInscricao = ""
        mnomeTrab = ""
        mCodAmbiente = ""
        mInsPerIniCodAmbiente = ""
        mInsPerAltCodAmbiente = ""
        mInsPerFimCodAmbiente = ""
        mAposEspIniCodAmbiente = ""
        mAposEspAltCodAmbiente = ""
        mAposEspFimCodAmbiente = ""
        mnrReciboRetorno = ""
        mChaveAlteracao = ""
        '----------------------------------------------------------------------------------------------------------------------------------------------------------------------------------------------------------------------------

        Class_Initialize_VB6()
    End Sub

    Public Overloads Sub Dispose() Implements System.IDisposable.Dispose
        ' Runs the cleanup once and tells the garbage collector that no finalizer call is needed
        ' for this object.
        Me.Dispose(True)
        GC.SuppressFinalize(Me)
    End Sub

    Protected Overridable Overloads Sub Dispose(ByVal disposing As Boolean)
        ' Cleanup runs whatever the disposing argument is: the recordset is closed and both
        ' references are dropped.
        Class_Terminate_VB6()
    End Sub
End Class
