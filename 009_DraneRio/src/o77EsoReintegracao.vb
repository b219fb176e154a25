' Maps rows of the ESO_REINTEGRACAO table onto one object: each column has a matching private
' field and property, sMoveDados copies the current recordset row into those fields, and Salva,
' Exclui and ExcluiVinc build SQL from them. A caller first sets BDConexao and BDClasse, since the
' query methods that check them refuse to run while the connection is Nothing or the database kind
' is still -1. Reads go through MontaSet, which opens mDset and loads its first row, then
' LeProximo for each further row. Writes need BuscaChave first, because Salva chooses between
' insert and update from the flags BuscaChave leaves behind. Outcomes are reported through Retorno
' or a Boolean result rather than through exceptions.
Imports VBLibrary.VB6Methods
Imports VBLibrary.VB6VariantMethods

Friend Class o77EsoReintegracao
    Implements IDisposable

    Private Const ctObj As String = "o77EsoReintegracao"

    ''' <summary>
    ''' Set by BuscaChave: True when a row with the five-part key (DataGeracao, HoraGeracao,
    ''' CodEmpresa, NroFilial, chvIdentificacao) was found. Salva reads it to decide between INSERT
    ''' and UPDATE.
    ''' </summary>
    Private mChaveExiste As Boolean
    ''' <summary>
    ''' True only after BuscaChave ran its query to the end without error; Salva refuses with error
    ''' 1024 while it is False. Nothing resets it after a save, so it reflects the last lookup, not
    ''' the current state of the table.
    ''' </summary>
    Private mBuscaChave As Boolean
    Private mCnx As ADODB.Connection
    ''' <summary>
    ''' Recordset kept open between MontaSet and LeProximo; sMoveDados reads the current row from
    ''' it. MontaSet closes and replaces it on each call, and Class_Terminate_VB6 closes it at the
    ''' end.
    ''' </summary>
    Private mDset As ADODB.Recordset
    ''' <summary>
    ''' Status of the last operation that sets it: 0 success, 1 no row (empty result, end of the
    ''' recordset or no recordset), 2 error already shown through oErr. VerifExistenciaRecAnterior
    ''' and BuscaChave answer through their return values and leave it untouched.
    ''' </summary>
    Private mRetorno As Short
    ''' <summary>
    ''' When False, MontaSet narrows the read to the single chvIdentificacao; when True it returns
    ''' every key of the generation, sorted. Assigning BDConexao sets it to True.
    ''' </summary>
    Private mTotalSet As Boolean
    ''' <summary>
    ''' Read only by MontaSet's Select Case, which has nothing but a Case Else, so every value
    ''' currently gives the same ordering.
    ''' </summary>
    Private mOrdemSet As Short
    ''' <summary>
    ''' Stays -1 until BDClasse is assigned; the query methods that check it stop with error 1020
    ''' while it is -1. Value 1 also changes the receipt filter in VerifExistenciaRecAnterior.
    ''' </summary>
    Private mTipoBanco As Short

    ''' <summary>
    ''' Must be assigned after BDConexao when a single-key read is wanted, because the BDConexao
    ''' setter forces the flag back to True.
    ''' </summary>
    WriteOnly Property TotalSet() As Boolean
        Set(ByVal pTotalSet As Boolean)
            mTotalSet = pTotalSet
        End Set
    End Property

    WriteOnly Property BDClasse() As Short
        Set(ByVal pTipoBanco As Short)
            mTipoBanco = pTipoBanco
        End Set
    End Property

    WriteOnly Property OrdemSet() As Short
        Set(ByVal pOrdem As Short)
            mOrdemSet = pOrdem
        End Set
    End Property

    ''' <summary>
    ''' Date-valued columns are held As Object so they can carry either a date read from the table
    ''' or an empty string for NULL; sMoveDados stores "" for NULL and the INSERT in Salva turns a
    ''' blank value back into NULL.
    ''' </summary>
    Private mDataGeracao As Object
    Private mHoraGeracao As String
    Private mCodEmpresa As String
    ''' <summary>
    ''' NroFilial 0 has a special effect in Exclui: it drops the branch and chvIdentificacao filters
    ''' from the delete.
    ''' </summary>
    Private mNroFilial As Short
    Private mcpfTrab As String
    Private mnisTrab As String
    Private mCodPessoa As Integer
    ''' <summary>
    ''' Used together with CodEmpresa by VerifExistenciaRecAnterior and ExcluiVinc to reach a
    ''' worker's rows across all generation dates and times.
    ''' </summary>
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
    Private mtpReintegracao As Short
    Private mnrProcJud As String
    Private mnrLeiAnistia As String
    Private mdtEfetRetorno As Object
    Private mdtEfeito As Object
    Private mindPagtoJuizo As String
    Private mnrReciboRetorno As String
    Private mChaveAlteracao As String

    ''' <summary>
    ''' Holds only the outcome of the most recent call that sets it, so it has to be read before the
    ''' next such call.
    ''' </summary>
    ReadOnly Property Retorno() As Short
        Get
            Retorno = mRetorno
        End Get
    End Property

    ''' <summary>
    ''' Besides storing the caller's connection, the setter switches on TotalSet mode, so MontaSet
    ''' lists every key until TotalSet is set to False again.
    ''' </summary>
    Property BDConexao() As ADODB.Connection
        Get
            BDConexao = mCnx
        End Get
        Set(ByVal pCnx As ADODB.Connection)
            mCnx = New ADODB.Connection
            mCnx = pCnx
            mTotalSet = True
        End Set
    End Property

    ''' <summary>
    ''' Looks for the most recent row of this company and chvIdentificacao in the ambient held in
    ''' gTipoAmbAtualeSocial whose Exportado is S or E and that has a receipt in nrReciboRetorno.
    ''' Only the newest such row counts: the result is True, with its receipt copied into
    ''' pnrReciboRetorno, when that row is S; an E row or no row gives False and an empty receipt.
    ''' </summary>
    Function VerifExistenciaRecAnterior(ByRef pnrReciboRetorno As String) As Boolean
        On Error GoTo Err_Function
        Dim vSQL As String
        Dim vDset As ADODB.Recordset

        vSQL = ""
        ' On a missing connection or database kind the function returns False before
        ' pnrReciboRetorno is cleared, so the caller's variable keeps whatever it held.
        If mCnx Is Nothing Then
            Call oErr.CR_ExibeErros(1002, "", 16, "Método: VerifExistenciaRecAnteerior", 1)
            Exit Function
        End If
        If mTipoBanco = -1 Then
            Call oErr.CR_ExibeErros(1020, "", 16, "Método: VerifExistenciaRecAnteerior", 1)
            Exit Function
        End If

        pnrReciboRetorno = ""

        vSQL = "SELECT * FROM ESO_REINTEGRACAO"
        vSQL = vSQL & " WHERE "
        vSQL = vSQL & " CodEmpresa =$[" & mCodEmpresa & "]"
        vSQL = vSQL & " AND chvIdentificacao =$[" & mchvIdentificacao & "]"
        vSQL = vSQL & " AND (Exportado = $[S] OR Exportado = $[E])"
        vSQL = vSQL & " AND nrReciboRetorno Is not Null"
        ' For databases whose kind is not 1 the receipt must also differ from the marker text;
        ' kind 1 relies on the NULL test alone.
        If mTipoBanco <> 1 Then
            vSQL = vSQL & " AND nrReciboRetorno <> $[@@] "
        End If
        vSQL = vSQL & " AND tpAmb = %" & gTipoAmbAtualeSocial
        ' Sorting newest first by generation date and time, with the receipt as tie-breaker, makes
        ' the first record the one tested below. Example: an E row generated at 10:00 and an S row
        ' at 09:00 on the same day give False, because the E row comes first.
        vSQL = vSQL & " ORDER BY DataGeracao DESC, HoraGeracao DESC, nrReciboRetorno DESC"

        With oSQL
            If .CR_Traduz(vSQL, False) Then
                vDset = mCnx.Execute(.CR_SQLGerado, , 0)
            Else
                Call oErr.CR_ExibeErros(1019, .CR_MsgErro & vbCrLf & .CR_SQLGerado, 16, "Método: VerifExistenciaRecAnteerior", 0)
                GoTo Error_Function
            End If
        End With

        If Not vDset.EOF Then
            If vDset.Fields("Exportado").Value = "S" Then
                ' Prefixing an empty string turns the field value into a String before it is
                ' assigned to the ByRef argument.
                pnrReciboRetorno = "" & vDset.Fields("nrReciboRetorno").Value
                VerifExistenciaRecAnterior = True
            Else
                pnrReciboRetorno = ""
                VerifExistenciaRecAnterior = False
            End If
        Else
            pnrReciboRetorno = ""
            VerifExistenciaRecAnterior = False
        End If

Error_Function:
        vDset = Nothing
        Exit Function

' Any runtime error, including a failed Execute, shows the message and returns False; Resume sends
' control to Error_Function so the recordset reference is released.
Err_Function:
        Call oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Método: VerifExistenciaRecAnteerior", 0)
        VerifExistenciaRecAnterior = False
        Resume Error_Function
    End Function

    Property DataGeracao() As Object
        Get
            DataGeracao = mDataGeracao
        End Get
        Set(ByVal pData As Object)
            mDataGeracao = pData
        End Set
    End Property

    Property HoraGeracao() As String
        Get
            HoraGeracao = mHoraGeracao
        End Get
        Set(ByVal pHora As String)
            mHoraGeracao = pHora
        End Set
    End Property

    Property CodEmpresa() As String
        Get
            CodEmpresa = mCodEmpresa
        End Get
        Set(ByVal pCodEmpresa As String)
            mCodEmpresa = pCodEmpresa
        End Set
    End Property

    Property NroFilial() As Short
        Get
            NroFilial = mNroFilial
        End Get
        Set(ByVal pFilial As Short)
            mNroFilial = pFilial
        End Set
    End Property

    Property cpfTrab() As String
        Get
            cpfTrab = mcpfTrab
        End Get
        Set(ByVal pcpfTrab As String)
            mcpfTrab = pcpfTrab
        End Set
    End Property

    Property nisTrab() As String
        Get
            nisTrab = mnisTrab
        End Get
        Set(ByVal pnisTrab As String)
            mnisTrab = pnisTrab
        End Set
    End Property

    Property CodPessoa() As Integer
        Get
            CodPessoa = mCodPessoa
        End Get
        Set(ByVal pCodPessoa As Integer)
            mCodPessoa = pCodPessoa
        End Set
    End Property

    Property chvIdentificacao() As String
        Get
            chvIdentificacao = mchvIdentificacao
        End Get
        Set(ByVal pchvIdentificacao As String)
            mchvIdentificacao = pchvIdentificacao
        End Set
    End Property

    Property matricula() As String
        Get
            matricula = mmatricula
        End Get
        Set(ByVal pmatricula As String)
            mmatricula = pmatricula
        End Set
    End Property

    Property ESTipoCategoria() As Short
        Get
            ESTipoCategoria = mESTipoCategoria
        End Get
        Set(ByVal pESTipoCategoria As Short)
            mESTipoCategoria = pESTipoCategoria
        End Set
    End Property

    Property ESTipoVinculo() As Short
        Get
            ESTipoVinculo = mESTipoVinculo
        End Get
        Set(ByVal pESTipoVinculo As Short)
            mESTipoVinculo = pESTipoVinculo
        End Set
    End Property

    Property DtInicioIntervGeracao() As Object
        Get
            DtInicioIntervGeracao = mDtInicioIntervGeracao
        End Get
        Set(ByVal pDtInicioIntervGeracao As Object)
            mDtInicioIntervGeracao = pDtInicioIntervGeracao
        End Set
    End Property

    Property DtFinalIntervGeracao() As Object
        Get
            DtFinalIntervGeracao = mDtFinalIntervGeracao
        End Get
        Set(ByVal pDtFinalIntervGeracao As Object)
            mDtFinalIntervGeracao = pDtFinalIntervGeracao
        End Set
    End Property

    Property DtGeracao() As Object
        Get
            DtGeracao = mDtGeracao
        End Get
        Set(ByVal pDtGeracao As Object)
            mDtGeracao = pDtGeracao
        End Set
    End Property

    Property IndExportacao() As String
        Get
            IndExportacao = mIndExportacao
        End Get
        Set(ByVal pIndExportacao As String)
            mIndExportacao = pIndExportacao
        End Set
    End Property

    Property Exportado() As String
        Get
            Exportado = mExportado
        End Get
        Set(ByVal pExportado As String)
            mExportado = pExportado
        End Set
    End Property

    Property Evento() As String
        Get
            Evento = mEvento
        End Get
        Set(ByVal pEvento As String)
            mEvento = pEvento
        End Set
    End Property

    Property idEvento() As String
        Get
            idEvento = midEvento
        End Get
        Set(ByVal pidEvento As String)
            midEvento = pidEvento
        End Set
    End Property

    Property indRetificacao() As Short
        Get
            indRetificacao = mindRetificacao
        End Get
        Set(ByVal pindRetificacao As Short)
            mindRetificacao = pindRetificacao
        End Set
    End Property

    Property nrRecibo() As String
        Get
            nrRecibo = mnrRecibo
        End Get
        Set(ByVal pnrRecibo As String)
            mnrRecibo = pnrRecibo
        End Set
    End Property

    Property tpAmb() As Short
        Get
            tpAmb = mtpAmb
        End Get
        Set(ByVal ptpAmb As Short)
            mtpAmb = ptpAmb
        End Set
    End Property

    Property procEmi() As Short
        Get
            procEmi = mprocEmi
        End Get
        Set(ByVal pprocEmi As Short)
            mprocEmi = pprocEmi
        End Set
    End Property

    Property verProc() As String
        Get
            verProc = mverProc
        End Get
        Set(ByVal pverProc As String)
            mverProc = pverProc
        End Set
    End Property

    Property tpInscricao() As Short
        Get
            tpInscricao = mtpInscricao
        End Get
        Set(ByVal ptpInscricao As Short)
            mtpInscricao = ptpInscricao
        End Set
    End Property

    Property nrInscricao() As String
        Get
            nrInscricao = mnrInscricao
        End Get
        Set(ByVal pnrInscricao As String)
            mnrInscricao = pnrInscricao
        End Set
    End Property

    Property nomeTrab() As String
        Get
            nomeTrab = mnomeTrab
        End Get
        Set(ByVal pnomeTrab As String)
            mnomeTrab = pnomeTrab
        End Set
    End Property

    Property tpReintegracao() As Short
        Get
            tpReintegracao = mtpReintegracao
        End Get
        Set(ByVal ptpReintegracao As Short)
            mtpReintegracao = ptpReintegracao
        End Set
    End Property

    Property nrProcJud() As String
        Get
            nrProcJud = mnrProcJud
        End Get
        Set(ByVal pnrProcJud As String)
            mnrProcJud = pnrProcJud
        End Set
    End Property

    Property nrLeiAnistia() As String
        Get
            nrLeiAnistia = mnrLeiAnistia
        End Get
        Set(ByVal pnrLeiAnistia As String)
            mnrLeiAnistia = pnrLeiAnistia
        End Set
    End Property

    Property dtEfetRetorno() As Object
        Get
            dtEfetRetorno = mdtEfetRetorno
        End Get
        Set(ByVal pdtEfetRetorno As Object)
            mdtEfetRetorno = pdtEfetRetorno
        End Set
    End Property

    Property dtEfeito() As Object
        Get
            dtEfeito = mdtEfeito
        End Get
        Set(ByVal pdtEfeito As Object)
            mdtEfeito = pdtEfeito
        End Set
    End Property

    Property indPagtoJuizo() As String
        Get
            indPagtoJuizo = mindPagtoJuizo
        End Get
        Set(ByVal pindPagtoJuizo As String)
            mindPagtoJuizo = pindPagtoJuizo
        End Set
    End Property

    Property nrReciboRetorno() As String
        Get
            nrReciboRetorno = mnrReciboRetorno
        End Get
        Set(ByVal pnrReciboRetorno As String)
            mnrReciboRetorno = pnrReciboRetorno
        End Set
    End Property

    Property ChaveAlteracao() As String
        Get
            ChaveAlteracao = mChaveAlteracao
        End Get
        Set(ByVal pChaveAlteracao As String)
            mChaveAlteracao = pChaveAlteracao
        End Set
    End Property

    ''' <summary>
    ''' Opens mDset for one generation (DataGeracao, HoraGeracao, CodEmpresa, NroFilial) and loads
    ''' its first row into the fields through sMoveDados; LeProximo then walks the rest. Retorno
    ''' ends as 2 on an error, 1 when nothing matches, otherwise whatever sMoveDados sets.
    ''' </summary>
    Sub MontaSet()
        On Error GoTo Err_Function
        Dim vSQL As String

        vSQL = ""
        If mCnx Is Nothing Then
            Call oErr.CR_ExibeErros(1002, "", 16, "Método: MontaSet", 1)
            mRetorno = 2
            Exit Sub
        End If
        ' The connection and database-kind checks set Retorno to 2 before leaving, so the caller
        ' can tell a refused call from an empty result.
        If mTipoBanco = -1 Then
            Call oErr.CR_ExibeErros(1020, "", 16, "Método: MontaSet", 1)
            mRetorno = 2
            Exit Sub
        End If

        ' The earlier recordset is closed before a new one is opened, so repeated calls do not
        ' pile up open cursors; LeProximo on the old set is no longer possible afterwards.
        FechaRecordset(mDset)
        mDset = Nothing
        mDset = New ADODB.Recordset

        vSQL = "SELECT * FROM ESO_REINTEGRACAO"
        vSQL = vSQL & " WHERE "
        ' The filter uses whatever the key fields hold right now, so the caller sets DataGeracao,
        ' HoraGeracao, CodEmpresa and NroFilial (and chvIdentificacao for a single read) before
        ' calling.
        vSQL = vSQL & " DataGeracao = @" & mDataGeracao
        vSQL = vSQL & " AND HoraGeracao =$[" & mHoraGeracao & "]"
        vSQL = vSQL & " AND CodEmpresa =$[" & mCodEmpresa & "]"
        vSQL = vSQL & " AND NroFilial = %" & mNroFilial
        ' gAbrirSomenteEvento is a one-shot global switch: when it is on and idEvento is filled,
        ' the set is limited to that event and the switch is turned off, so the next MontaSet is
        ' unfiltered unless it is set again. With an empty idEvento the switch stays on.
        If gAbrirSomenteEvento And midEvento <> "" Then
            vSQL = vSQL & " AND Idevento =$[" & midEvento & "]"
            gAbrirSomenteEvento = False
        End If

        ' Single-key mode adds no ORDER BY since one row is expected; list mode sorts by branch
        ' and then worker name.
        If Not mTotalSet Then
            vSQL = vSQL & " AND chvIdentificacao =$[" & mchvIdentificacao & "]"
        Else
            Select Case mOrdemSet
                Case Else
                    vSQL = vSQL & " Order By NroFilial, nomeTrab ASC"
            End Select
        End If

        With oSQL
            If .CR_Traduz(vSQL, False) Then
                mDset = mCnx.Execute(.CR_SQLGerado, , 0)
            Else
                Call oErr.CR_ExibeErros(1019, .CR_MsgErro & vbCrLf & .CR_SQLGerado, 16, "Método: MontaSet", 0)
                mRetorno = 2
                Exit Sub
            End If
        End With

        ' An empty result keeps the previous field values, because sMoveDados is not called; only
        ' Retorno = 1 tells the caller nothing was loaded.
        If mDset.EOF Then
            mRetorno = 1
            Exit Sub
        End If

        Call sMoveDados()
        Exit Sub
' Errors raised by the query land here; sMoveDados has its own handler, so its failures set
' Retorno without passing through this one.
Err_Function:
        Call oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Método: MontaSet", 0)
        mRetorno = 2
    End Sub

    ''' <summary>
    ''' Checks whether a row with the full five-part key already exists, recording the answer in
    ''' mChaveExiste and marking the lookup as done in mBuscaChave; Salva depends on both. The
    ''' recordset serves only for its EOF test and is closed on the paths that reach Error_Function.
    ''' </summary>
    Function BuscaChave() As Boolean
        On Error GoTo Err_Function
        Dim vSQL As String
        Dim vDset As ADODB.Recordset

        ' Both flags start False so an early exit or an error leaves Salva refusing to save rather
        ' than acting on an older lookup.
        mBuscaChave = False
        BuscaChave = False
        vSQL = ""
        If mCnx Is Nothing Then
            Call oErr.CR_ExibeErros(1002, "", 16, "Método: BuscaChave", 1)
            Exit Function
        End If
        If mTipoBanco = -1 Then
            Call oErr.CR_ExibeErros(1020, "", 16, "Método: BuscaChave", 1)
            Exit Function
        End If

        vSQL = "SELECT * FROM ESO_REINTEGRACAO"
        vSQL = vSQL & " WHERE "
        vSQL = vSQL & " DataGeracao = @" & mDataGeracao
        vSQL = vSQL & " AND HoraGeracao =$[" & mHoraGeracao & "]"
        vSQL = vSQL & " AND CodEmpresa =$[" & mCodEmpresa & "]"
        vSQL = vSQL & " AND NroFilial = %" & mNroFilial
        vSQL = vSQL & " AND chvIdentificacao =$[" & mchvIdentificacao & "]"

        With oSQL
            If .CR_Traduz(vSQL, False) Then
                vDset = mCnx.Execute(.CR_SQLGerado, , 0)
            Else
                Call oErr.CR_ExibeErros(1019, .CR_MsgErro & vbCrLf & .CR_SQLGerado, 16, "Método: BuscaChave", 0)
                GoTo Error_Function
            End If
        End With

        ' Only existence is checked; the row's values are not loaded into the fields.
        If vDset.EOF Then
            mChaveExiste = False
            BuscaChave = False
        Else
            mChaveExiste = True
            BuscaChave = True
        End If
        mBuscaChave = True

Error_Function:
        FechaRecordset(vDset)
        vDset = Nothing
        Exit Function
Err_Function:
        Call oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Método: BuscaChave", 0)
        mBuscaChave = False
        BuscaChave = False
        Resume Error_Function
    End Function


    ''' <summary>
    ''' Removes every not-yet-exported row (Exportado NULL or other than S and E) of this company,
    ''' branch and chvIdentificacao in the current ambient, across all generation dates and times,
    ''' while exported rows stay. It does not check mCnx or mTipoBanco first; a missing connection
    ''' surfaces as a runtime error handled by Err_Function.
    ''' </summary>
    Sub ExcluiVinc()
        On Error GoTo Err_Function
        Dim vSQL As String

        vSQL = "DELETE FROM ESO_REINTEGRACAO"
        vSQL = vSQL & " WHERE "
        vSQL = vSQL & " CodEmpresa =$[" & mCodEmpresa & "]"
        vSQL = vSQL & " AND NroFilial = %" & mNroFilial
        vSQL = vSQL & " AND chvIdentificacao =$[" & mchvIdentificacao & "]"
        ' The explicit NULL test is needed because a comparison such as NULL <> 'S' is not true in
        ' SQL, so NULL rows would otherwise escape the delete.
        vSQL = vSQL & " AND (Exportado Is Null OR (Exportado <> $[S] AND Exportado <> $[E]))"
        vSQL = vSQL & " AND tpAmb = %" & gTipoAmbAtualeSocial

        With oSQL
            If .CR_Traduz(vSQL, False) Then
                mCnx.Execute(.CR_SQLGerado, , 0)
            Else
                Call oErr.CR_ExibeErros(1019, .CR_MsgErro & vbCrLf & .CR_SQLGerado, 16, "Método: ExcluiVinc", 0)
                mRetorno = 2
                Exit Sub
            End If
        End With
Error_Function:
        ' Reached only after the delete ran, so Retorno is 0. A translation failure or a runtime
        ' error leaves 2.
        mRetorno = 0
        Exit Sub
Err_Function:
        Call oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Método: ExcluiVinc", 0)
        mRetorno = 2
    End Sub

    ''' <summary>
    ''' pModo 1 asks for an insert and is accepted only when the last BuscaChave found no row; any
    ''' other pModo asks for an update and needs an existing row. Mismatches report error 45 (update
    ''' of a missing row) or 15 (insert of an existing one) and set Retorno to 2. The flags are not
    ''' refreshed here, so after an insert BuscaChave must run again before the same key is saved a
    ''' second time.
    ''' </summary>
    Sub Salva(ByVal pModo As Short)
        On Error GoTo Err_Function
        Dim vSQL As String
        Dim vModo As Short

        vSQL = ""
        If Not mBuscaChave Then
            Call oErr.CR_ExibeErros(1024, "", 16, "Método: Salva", 1)
            mRetorno = 2
            Exit Sub
        End If
        If Not mChaveExiste Then
            If pModo = 1 Then
                vModo = 1
            Else
                Call oErr.CR_ExibeErros(45, "", 16, "Método: Salva", 0)
                mRetorno = 2
                Exit Sub
            End If
        Else
            If pModo = 1 Then
                Call oErr.CR_ExibeErros(15, "", 16, "Método: Salva", 0)
                mRetorno = 2
                Exit Sub
            Else
                vModo = 0
            End If
        End If
' Target of the retry path below: after a runtime error the user may choose retry, and the SQL is
' rebuilt from the current fields and executed again with the same vModo.
Monta_SQL:
        If vModo = 1 Then
            vSQL = "INSERT INTO ESO_REINTEGRACAO("
            vSQL = vSQL & "DataGeracao,"
            vSQL = vSQL & "HoraGeracao,"
            vSQL = vSQL & "CodEmpresa,"
            vSQL = vSQL & "NroFilial,"
            vSQL = vSQL & "cpfTrab,"
            vSQL = vSQL & "nisTrab,"
            vSQL = vSQL & "CodPessoa,"
            vSQL = vSQL & "chvIdentificacao,"
            vSQL = vSQL & "matricula,"
            vSQL = vSQL & "ESTipoCategoria,"
            vSQL = vSQL & "ESTipoVinculo,"
            vSQL = vSQL & "DtInicioIntervGeracao,"
            vSQL = vSQL & "DtFinalIntervGeracao,"
            vSQL = vSQL & "DtGeracao,"
            vSQL = vSQL & "IndExportacao,"
            vSQL = vSQL & "Exportado,"
            vSQL = vSQL & "Evento,"
            vSQL = vSQL & "idEvento,"
            vSQL = vSQL & "indRetificacao,"
            vSQL = vSQL & "nrRecibo,"
            vSQL = vSQL & "tpAmb,"
            vSQL = vSQL & "procEmi,"
            vSQL = vSQL & "verProc,"
            vSQL = vSQL & "tpInscricao,"
            vSQL = vSQL & "nrInscricao,"
            vSQL = vSQL & "nomeTrab,"
            vSQL = vSQL & "tpReintegracao,"
            vSQL = vSQL & "nrProcJud,"
            vSQL = vSQL & "nrLeiAnistia,"
            vSQL = vSQL & "dtEfetRetorno,"
            vSQL = vSQL & "dtEfeito,"
            vSQL = vSQL & "indPagtoJuizo,"
            vSQL = vSQL & "nrReciboRetorno,"
            vSQL = vSQL & "ChaveAlteracao)"
            vSQL = vSQL & " VALUES ("
            ' On insert a date column is written as NULL when its value trims to an empty string,
            ' matching the "" that sMoveDados stores for a NULL column.
            If Trim(mDataGeracao) = "" Then
                vSQL = vSQL & "NULL,"
            Else
                vSQL = vSQL & "@" & mDataGeracao & ","
            End If
            vSQL = vSQL & "$[" & mHoraGeracao & "],"
            vSQL = vSQL & "$[" & mCodEmpresa & "],"
            vSQL = vSQL & "%" & mNroFilial & ","
            vSQL = vSQL & "$[" & mcpfTrab & "],"
            vSQL = vSQL & "$[" & mnisTrab & "],"
            vSQL = vSQL & "%" & mCodPessoa & ","
            vSQL = vSQL & "$[" & mchvIdentificacao & "],"
            vSQL = vSQL & "$[" & mmatricula & "],"
            vSQL = vSQL & "%" & mESTipoCategoria & ","
            vSQL = vSQL & "%" & mESTipoVinculo & ","
            If Trim(mDtInicioIntervGeracao) = "" Then
                vSQL = vSQL & "NULL,"
            Else
                vSQL = vSQL & "@" & mDtInicioIntervGeracao & ","
            End If
            If Trim(mDtFinalIntervGeracao) = "" Then
                vSQL = vSQL & "NULL,"
            Else
                vSQL = vSQL & "@" & mDtFinalIntervGeracao & ","
            End If
            If Trim(mDtGeracao) = "" Then
                vSQL = vSQL & "NULL,"
            Else
                vSQL = vSQL & "@" & mDtGeracao & ","
            End If
            vSQL = vSQL & "$[" & mIndExportacao & "],"
            vSQL = vSQL & "$[" & mExportado & "],"
            vSQL = vSQL & "$[" & mEvento & "],"
            vSQL = vSQL & "$[" & midEvento & "],"
            vSQL = vSQL & "%" & mindRetificacao & ","
            vSQL = vSQL & "$[" & mnrRecibo & "],"
            vSQL = vSQL & "%" & mtpAmb & ","
            vSQL = vSQL & "%" & mprocEmi & ","
            vSQL = vSQL & "$[" & mverProc & "],"
            vSQL = vSQL & "%" & mtpInscricao & ","
            vSQL = vSQL & "$[" & mnrInscricao & "],"
            vSQL = vSQL & "$[" & mnomeTrab & "],"
            vSQL = vSQL & "%" & mtpReintegracao & ","
            vSQL = vSQL & "$[" & mnrProcJud & "],"
            vSQL = vSQL & "$[" & mnrLeiAnistia & "],"
            If Trim(mdtEfetRetorno) = "" Then
                vSQL = vSQL & "NULL,"
            Else
                vSQL = vSQL & "@" & mdtEfetRetorno & ","
            End If
            If Trim(mdtEfeito) = "" Then
                vSQL = vSQL & "NULL,"
            Else
                vSQL = vSQL & "@" & mdtEfeito & ","
            End If
            vSQL = vSQL & "$[" & mindPagtoJuizo & "],"
            vSQL = vSQL & "$[" & mnrReciboRetorno & "],"
            vSQL = vSQL & "$[" & mChaveAlteracao & "])"
        Else
            ' The update rewrites every column except the five key columns, which form the WHERE
            ' clause; changing a key property before Salva therefore targets a different row
            ' rather than renaming this one.
            vSQL = "UPDATE ESO_REINTEGRACAO SET "
            vSQL = vSQL & "cpfTrab =$[" & mcpfTrab & "],"
            vSQL = vSQL & "nisTrab =$[" & mnisTrab & "],"
            vSQL = vSQL & "CodPessoa = %" & mCodPessoa & ","
            vSQL = vSQL & "matricula =$[" & mmatricula & "],"
            vSQL = vSQL & "ESTipoCategoria = %" & mESTipoCategoria & ","
            vSQL = vSQL & "ESTipoVinculo = %" & mESTipoVinculo & ","
            ' Here the NULL decision uses IsDate6 instead of an empty-string test, so a value
            ' IsDate6 rejects becomes NULL on update while the insert branch would still send it
            ' with the date marker.
            If Not IsDate6(mDtInicioIntervGeracao) Then
                vSQL = vSQL & "DtInicioIntervGeracao = NULL,"
            Else
                vSQL = vSQL & "DtInicioIntervGeracao = @" & mDtInicioIntervGeracao & ","
            End If
            If Not IsDate6(mDtFinalIntervGeracao) Then
                vSQL = vSQL & "DtFinalIntervGeracao = NULL,"
            Else
                vSQL = vSQL & "DtFinalIntervGeracao = @" & mDtFinalIntervGeracao & ","
            End If
            If Not IsDate6(mDtGeracao) Then
                vSQL = vSQL & "DtGeracao = NULL,"
            Else
                vSQL = vSQL & "DtGeracao = @" & mDtGeracao & ","
            End If
            vSQL = vSQL & "IndExportacao =$[" & mIndExportacao & "],"
            vSQL = vSQL & "Exportado =$[" & mExportado & "],"
            vSQL = vSQL & "Evento =$[" & mEvento & "],"
            vSQL = vSQL & "idEvento =$[" & midEvento & "],"
            vSQL = vSQL & "indRetificacao = %" & mindRetificacao & ","
            vSQL = vSQL & "nrRecibo =$[" & mnrRecibo & "],"
            vSQL = vSQL & "tpAmb = %" & mtpAmb & ","
            vSQL = vSQL & "procEmi = %" & mprocEmi & ","
            vSQL = vSQL & "verProc =$[" & mverProc & "],"
            vSQL = vSQL & "tpInscricao = %" & mtpInscricao & ","
            vSQL = vSQL & "nrInscricao =$[" & mnrInscricao & "],"
            vSQL = vSQL & "nomeTrab =$[" & mnomeTrab & "],"
            vSQL = vSQL & "tpReintegracao = %" & mtpReintegracao & ","
            vSQL = vSQL & "nrProcJud =$[" & mnrProcJud & "],"
            vSQL = vSQL & "nrLeiAnistia =$[" & mnrLeiAnistia & "],"
            If Not IsDate6(mdtEfetRetorno) Then
                vSQL = vSQL & "dtEfetRetorno = NULL,"
            Else
                vSQL = vSQL & "dtEfetRetorno = @" & mdtEfetRetorno & ","
            End If
            If Not IsDate6(mdtEfeito) Then
                vSQL = vSQL & "dtEfeito = NULL,"
            Else
                vSQL = vSQL & "dtEfeito = @" & mdtEfeito & ","
            End If
            vSQL = vSQL & "indPagtoJuizo =$[" & mindPagtoJuizo & "],"
            vSQL = vSQL & "nrReciboRetorno =$[" & mnrReciboRetorno & "],"
            vSQL = vSQL & "ChaveAlteracao =$[" & mChaveAlteracao & "]"
            vSQL = vSQL & " WHERE "
            vSQL = vSQL & " DataGeracao = @" & mDataGeracao
            vSQL = vSQL & " AND HoraGeracao =$[" & mHoraGeracao & "]"
            vSQL = vSQL & " AND CodEmpresa =$[" & mCodEmpresa & "]"
            vSQL = vSQL & " AND NroFilial = %" & mNroFilial
            vSQL = vSQL & " AND chvIdentificacao =$[" & mchvIdentificacao & "]"
        End If
        With oSQL
            If .CR_Traduz(vSQL, False) Then
                ' The statement runs straight on the connection with no transaction opened here,
                ' so grouping several saves is left to the caller.
                mCnx.Execute(.CR_SQLGerado, , -1)
            Else
                Call oErr.CR_ExibeErros(1019, .CR_MsgErro & vbCrLf & .CR_SQLGerado, 16, "Método: Salva", 0)
                ' Retorno is set to 2 on this path.
                mRetorno = 2
                Exit Sub
            End If
        End With
        ' Reached only when Execute returned without raising an error.
        mRetorno = 0
Error_Function:
        Exit Sub
Err_Function:
        ' The answer from CR_ExibeErros decides the path: vbRetry goes back to Monta_SQL, any
        ' other answer sets Retorno to 2 and leaves.
        If oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Método: Salva", 0) = vbRetry Then
            Resume Monta_SQL
        End If
        mRetorno = 2
        Resume Error_Function
    End Sub

    ''' <summary>
    ''' Copies the current row of mDset into all fields, replacing NULL with "" for text and date
    ''' columns and 0 for numeric ones, then sets Retorno to 0. A missing recordset or EOF gives 1
    ''' and leaves the fields as they were; an error partway through, such as a column absent from
    ''' the table, gives 2 with only the earlier fields overwritten.
    ''' </summary>
    Private Sub sMoveDados()
        On Error GoTo Err_Function

        If mDset Is Nothing Then
            mRetorno = 1
        ElseIf mDset.EOF Then
            mRetorno = 1
        Else
            With Me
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
                    ' Numeric columns go into Short or Integer fields, so a stored value outside
                    ' the field's range raises an overflow that ends in Retorno 2.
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
                If IsNull6(mDset.Fields("tpReintegracao").Value) Then
                    mtpReintegracao = 0
                Else
                    mtpReintegracao = mDset.Fields("tpReintegracao").Value
                End If
                If IsNull6(mDset.Fields("nrProcJud").Value) Then
                    mnrProcJud = ""
                Else
                    mnrProcJud = mDset.Fields("nrProcJud").Value
                End If
                If IsNull6(mDset.Fields("nrLeiAnistia").Value) Then
                    mnrLeiAnistia = ""
                Else
                    mnrLeiAnistia = mDset.Fields("nrLeiAnistia").Value
                End If
                If IsNull6(mDset.Fields("dtEfetRetorno").Value) Then
                    mdtEfetRetorno = ""
                Else
                    mdtEfetRetorno = mDset.Fields("dtEfetRetorno").Value
                End If
                If IsNull6(mDset.Fields("dtEfeito").Value) Then
                    mdtEfeito = ""
                Else
                    mdtEfeito = mDset.Fields("dtEfeito").Value
                End If
                If IsNull6(mDset.Fields("indPagtoJuizo").Value) Then
                    mindPagtoJuizo = ""
                Else
                    mindPagtoJuizo = mDset.Fields("indPagtoJuizo").Value
                End If
                If IsNull6(mDset.Fields("nrReciboRetorno").Value) Then
                    mnrReciboRetorno = ""
                Else
                    mnrReciboRetorno = mDset.Fields("nrReciboRetorno").Value
                End If
                If IsNull6(mDset.Fields("ChaveAlteracao").Value) Then
                    mChaveAlteracao = ""
                Else
                    mChaveAlteracao = mDset.Fields("ChaveAlteracao").Value
                End If
            End With
            mRetorno = 0
        End If
        Exit Sub
Err_Function:
        Call oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Método: MoveDados", 0)
        mRetorno = 2
    End Sub

    ''' <summary>
    ''' Deletes the not-yet-exported rows of one generation (DataGeracao, HoraGeracao, CodEmpresa).
    ''' With NroFilial non-zero only the row of that branch and chvIdentificacao goes; with
    ''' NroFilial 0 every unexported row of the generation is removed. Example: a generation with
    ''' three workers, one already exported as S, loses the other two when NroFilial is 0. No tpAmb
    ''' filter is applied here, unlike ExcluiVinc.
    ''' </summary>
    Sub Exclui()
        On Error GoTo Err_Function
        With Me
            Dim vSQL As String

            vSQL = "DELETE FROM ESO_REINTEGRACAO"
            vSQL = vSQL & " WHERE "
            vSQL = vSQL & " DataGeracao = @" & mDataGeracao
            vSQL = vSQL & " AND HoraGeracao =$[" & mHoraGeracao & "]"
            vSQL = vSQL & " AND CodEmpresa =$[" & mCodEmpresa & "]"
            vSQL = vSQL & " AND (Exportado Is Null OR (Exportado <> $[S] AND Exportado <> $[E]))"
            ' The chvIdentificacao filter sits inside this test, so a key set with NroFilial 0 is
            ' ignored rather than used on its own.
            If mNroFilial <> 0 Then
                vSQL = vSQL & " AND NroFilial = %" & mNroFilial
                vSQL = vSQL & " AND chvIdentificacao =$[" & mchvIdentificacao & "]"
            End If

            With oSQL
                If .CR_Traduz(vSQL, False) Then
                    mCnx.Execute(.CR_SQLGerado, , -1)
                Else
                    Call oErr.CR_ExibeErros(1019, .CR_MsgErro & vbCrLf & .CR_SQLGerado, 16, "Método: Exclui", 0)
                    mRetorno = 2
                    Exit Sub
                End If
            End With
            mRetorno = 0
        End With
        Exit Sub
Err_Function:
        Call oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Método: Exclui", 0)
        mRetorno = 2
    End Sub

    ''' <summary>
    ''' Advances mDset and loads the next row; Retorno is 1 once the end is reached or when no set
    ''' was ever opened. On Error Resume Next means a failing MoveNext does not stop the method, and
    ''' execution carries on to the EOF test.
    ''' </summary>
    Sub LeProximo()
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

    ''' <summary>
    ''' Empty; New does all the initialization before calling it.
    ''' </summary>
    Private Sub Class_Initialize_VB6()
    End Sub

    ''' <summary>
    ''' Closes the recordset and drops the references. No Close is called on the connection, which
    ''' belongs to whoever set BDConexao.
    ''' </summary>
    Private Sub Class_Terminate_VB6()
        ' Errors are ignored so a failure while closing the recordset does not keep the references
        ' from being dropped.
        On Error Resume Next
        FechaRecordset(mDset)
        mDset = Nothing
        mCnx = Nothing
    End Sub

    ''' <summary>
    ''' Text fields start as "" and mTipoBanco as -1, so BDClasse has to be assigned before any
    ''' query that checks it; date and numeric fields keep their defaults of Nothing and 0.
    ''' </summary>
    Public Sub New()
        mChaveExiste = False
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
        mnrProcJud = ""
        mnrLeiAnistia = ""
        mindPagtoJuizo = ""
        mnrReciboRetorno = ""
        mChaveAlteracao = ""
        Class_Initialize_VB6()
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Dispose(True)
        GC.SuppressFinalize(Me)
    End Sub

    ''' <summary>
    ''' The disposing argument is not consulted, so a call with True or False runs the same cleanup.
    ''' </summary>
    Protected Overridable Sub Dispose(ByVal disposing As Boolean)
        Class_Terminate_VB6()
    End Sub

End Class
