' Removes worker registration rows from ESO_CAD_TRABALHADOR and their matching rows in
' ESO_CAD_TRABALHADOR_DEP, steps a shared recordset forward, and sets up and tears down the
' instance state. Each SQL text is built with the markers @, %, and $[...], passed to
' CR77Lib.oSQL.CR_Traduz, and the resulting CR_SQLGerado is run on the connection held in mCnx, so
' mCnx must be set before either delete routine is called. Results are reported through mRetorno:
' adErrNoError (0) on success, 2 on any failure, and 1 from LeProximo when no further row is
' available. The recordset in mDset, used by LeProximo, is opened elsewhere and is closed by
' Dispose, which also drops the connection reference.
Partial Friend Class o77ESOCadTrabalhador
    Implements IDisposable

    ''' <summary>
    ''' Deletes only the single row whose key equals the current member values (date, hour, company,
    ''' branch, identification key). It does not check the export flag and does not touch the
    ''' dependent table, unlike Exclui.
    ''' </summary>
    Public Sub ExcluiAnterior()
        ' Any runtime error jumps to the handler, which shows the error and sets mRetorno to 2
        ' instead of raising it to the caller.
        On Error GoTo Erro_Verifica

        Dim sCmd As String

        sCmd = "DELETE FROM ESO_CAD_TRABALHADOR"
        sCmd = sCmd & " WHERE "
        ' The member values are concatenated straight into the text, and the markers beside them
        ' are left for CR_Traduz to turn into the final SQL.
        sCmd = sCmd & " DataGeracao = @" & mDataGeracao
        sCmd = sCmd & " AND HoraGeracao =$[" & mHoraGeracao & "]"
        sCmd = sCmd & " AND CodEmpresa =$[" & mCodEmpresa & "]"
        sCmd = sCmd & " AND NroFilial = %" & mNroFilial
        sCmd = sCmd & " AND chvIdentificacao =$[" & mChvIdentificacao & "]"


        With CR77Lib.oSQL
            ' If translation fails, error 1019 is shown with the translator message and the
            ' generated text, mRetorno becomes 2, and nothing is executed.
            If .CR_Traduz(sCmd, False) Then
                mCnx.Execute(.CR_SQLGerado)
            Else
                CR77Lib.oErr.CR_ExibeErros(1019, "" & .CR_MsgErro & vbNewLine & .CR_SQLGerado, _
                16, "Método: Exclui", 0)
                mRetorno = 2
                Exit Sub
            End If
        End With
        ' Reached only when translation succeeded and Execute raised no error.
        mRetorno = ADODB.ErrorValueEnum.adErrNoError
        Exit Sub

Erro_Verifica:

        CR77Lib.oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Método: Exclui", 0)
        mRetorno = 2
    End Sub
    ''' <summary>
    ''' Runs in two phases: it first selects the candidate rows, then deletes each one from both the
    ''' main and the dependent table using that row's own key values. Rows already marked as
    ''' exported are left in place.
    ''' </summary>
    Public Sub Exclui()
        On Error GoTo Erro_Verifica

        Dim sCmd As String
        Dim RdoIn As ADODB.Recordset

        sCmd = "SELECT * FROM ESO_CAD_TRABALHADOR"
        sCmd = sCmd & " WHERE "
        sCmd = sCmd & " DataGeracao = @" & mDataGeracao
        sCmd = sCmd & " AND HoraGeracao =$[" & mHoraGeracao & "]"
        sCmd = sCmd & " AND CodEmpresa =$[" & mCodEmpresa & "]"
        ' A row with Exportado equal to S or E is never selected; a Null or any other value makes
        ' it eligible for deletion.
        sCmd = sCmd & " AND (Exportado Is Null OR (Exportado <> $[S] AND Exportado <> $[E]))"
        ' A branch number of zero widens the filter. With mNroFilial = 0, every unexported row for
        ' that date, hour, and company is removed, whatever its branch or identification key. With
        ' mNroFilial = 3, only rows for branch 3 with the current identification key are removed.
        If mNroFilial <> 0 Then
            sCmd = sCmd & " AND NroFilial = %" & mNroFilial
            sCmd = sCmd & " AND chvIdentificacao =$[" & mChvIdentificacao & "]"
        End If


        With CR77Lib.oSQL
            If .CR_Traduz(sCmd, False) Then
                RdoIn = mCnx.Execute(.CR_SQLGerado, Options:=0)
            Else
                CR77Lib.oErr.CR_ExibeErros(1019, "" & .CR_MsgErro & vbNewLine & .CR_SQLGerado, _
                16, "Método: Exclui", 0)
                mRetorno = 2
                Exit Sub
            End If
        End With

        ' An empty selection skips the loop entirely and still ends with mRetorno set to
        ' adErrNoError.
        While Not RdoIn.EOF

            ' The key comes from the fetched row, not from the members, so in the all-branches
            ' case each row's own NroFilial and chvIdentificacao are used.
            sCmd = "DELETE FROM ESO_CAD_TRABALHADOR"
            sCmd = sCmd & " WHERE "
            sCmd = sCmd & " DataGeracao = @" & RdoIn.Fields("DataGeracao").Value
            sCmd = sCmd & " AND HoraGeracao =$[" & RdoIn.Fields("HoraGeracao").Value & "]"
            sCmd = sCmd & " AND CodEmpresa =$[" & RdoIn.Fields("CodEmpresa").Value & "]"
            sCmd = sCmd & " AND NroFilial = %" & RdoIn.Fields("NroFilial").Value
            sCmd = sCmd & " AND chvIdentificacao =$[" & RdoIn.Fields("chvIdentificacao").Value & "]"


            With CR77Lib.oSQL
                If .CR_Traduz(sCmd, False) Then
                    mCnx.Execute(.CR_SQLGerado)
                Else
                    CR77Lib.oErr.CR_ExibeErros(1019, "" & .CR_MsgErro & vbNewLine & .CR_SQLGerado, _
                    16, "Método: Exclui", 0)
                    mRetorno = 2
                    ' Closing before Exit Sub matters because this early exit bypasses the
                    ' handler's FechaRecordset call.
                    RdoIn.Close()
                    Exit Sub
                End If
            End With

            ' Dependent rows with the same five-part key are removed after the main row. No
            ' transaction is opened here, so a failure at this point leaves the main row, and
            ' every earlier row in the loop, already deleted.
            sCmd = "DELETE FROM ESO_CAD_TRABALHADOR_DEP"
            sCmd = sCmd & " WHERE "
            sCmd = sCmd & " DataGeracao = @" & RdoIn.Fields("DataGeracao").Value
            sCmd = sCmd & " AND HoraGeracao =$[" & RdoIn.Fields("HoraGeracao").Value & "]"
            sCmd = sCmd & " AND CodEmpresa =$[" & RdoIn.Fields("CodEmpresa").Value & "]"
            sCmd = sCmd & " AND NroFilial = %" & RdoIn.Fields("NroFilial").Value
            sCmd = sCmd & " AND chvIdentificacao =$[" & RdoIn.Fields("chvIdentificacao").Value & "]"


            With CR77Lib.oSQL
                If .CR_Traduz(sCmd, False) Then
                    mCnx.Execute(.CR_SQLGerado)
                Else
                    CR77Lib.oErr.CR_ExibeErros(1019, "" & .CR_MsgErro & vbNewLine & .CR_SQLGerado, _
                    16, "Método: Exclui", 0)
                    mRetorno = 2
                    RdoIn.Close()
                    Exit Sub
                End If
            End With

            ' Without this step the loop would repeat the same row indefinitely.
            RdoIn.MoveNext()
        End While
        RdoIn.Close()
        mRetorno = ADODB.ErrorValueEnum.adErrNoError
        Exit Sub

Erro_Verifica:

        CR77Lib.oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Método: Exclui", 0)
        mRetorno = 2
        ' The recordset may still be open when the error arrives mid-loop, so it is released
        ' through the same helper used at teardown.
        FechaRecordset(RdoIn)
    End Sub
    ''' <summary>
    ''' Advances mDset by one row and loads it through sMoveDados. The caller must already have
    ''' consumed the current row, because the move happens before the read. mRetorno = 1 means there
    ''' is no recordset or no further row.
    ''' </summary>
    Public Sub LeProximo()

        ' Errors in MoveNext or sMoveDados are silently skipped, so in that case mRetorno is left
        ' unchanged by this call.
        On Error Resume Next

        If mDset Is Nothing Then
            mRetorno = 1
        Else
            mDset.MoveNext()
            If mDset.EOF Then
                mRetorno = 1
            Else
                ' Called only when a row is actually current, never at EOF.
                sMoveDados()
            End If
        End If
    End Sub
    ''' <summary>
    ''' Empty hook, invoked as the last step of New.
    ''' </summary>
    Private Sub Class_Initialize_VB6()
    End Sub
    ''' <summary>
    ''' Runs on Dispose: closes mDset through FechaRecordset and drops both references. The
    ''' connection object is released but not closed here. Resume Next keeps a failure in one step
    ''' from stopping the remaining steps.
    ''' </summary>
    Private Sub Class_Terminate_VB6()
        On Error Resume Next
        FechaRecordset(mDset)
        mDset = Nothing
        mCnx = Nothing
    End Sub
    ''' <summary>
    ''' Leaves the instance with no connection or recordset, both key flags False, and every text
    ''' field empty. A caller must therefore assign mCnx, and any key values, before using the
    ''' delete or read methods.
    ''' </summary>
    Public Sub New()
        mChaveExiste = False
        mBuscaChave = False
        mCnx = Nothing
        mDset = Nothing
        ' -1 is the starting value of mTipoBanco, kept until other code assigns a real one.
        mTipoBanco = -1

        ' Every string field starts as an empty string rather than Nothing, so the concatenations
        ' in the delete commands never see a null member.
        mHoraGeracao = ""
        mCodEmpresa = ""
        mcpfTrab = ""
        mnisTrab = ""
        mChvIdentificacao = ""
        mmatricula = ""
        mIndExportacao = ""
        mExportado = ""
        mEvento = ""
        mversao = ""
        midEvento = ""
        mnrRecibo = ""
        mverProc = ""
        mnrInscricao = ""
        mnomeTrab = ""
        mdscAlt = ""
        msexo = ""
        mcodMunicipioNascto = ""
        mufNascto = ""
        mpaisNascto = ""
        mpaisNacionalidade = ""
        mnomeMae = ""
        mnomePai = ""
        mnrCtps = ""
        mserieCtps = ""
        mufCtps = ""
        mnrRIC = ""
        morgaoEmissorRIC = ""
        mnrRG = ""
        morgaoEmissorRG = ""
        mnrRNE = ""
        morgaoEmissorRNE = ""
        mnrOC = ""
        morgaoEmissorOC = ""
        mnrCNH = ""
        mufCNH = ""
        mcategoriaCNH = ""
        mtpLogradouroEndBR = ""
        mdescLogradouroEndBR = ""
        mnrLogradouroEndBR = ""
        mcomplementoEndBR = ""
        mbairroEndBR = ""
        mcepEndBR = ""
        mcodMunicipioEndBR = ""
        mufEndBR = ""
        mpaisResidenciaEndExt = ""
        mdescLogradouroEndExt = ""
        mnrLogradouroEndExt = ""
        mcomplementoEndExt = ""
        mbairroEndExt = ""
        mnomeCidadeEndExt = ""
        mcodPostalEndExt = ""
        mcasadoBrEstrang = ""
        mfilhosBrEstrang = ""
        mdefMotoraInfoDefic = ""
        mdefVisualInfoDefic = ""
        mdefAuditivaInfoDefic = ""
        mdefMentalInfoDefic = ""
        mdefIntelectualInfoDefic = ""
        mreabilitacaoInfoDefic = ""
        mObservacaoInfoDefic = ""
        mtrabAposentado = ""
        mfonePrincipalContato = ""
        mfoneAlternativoContato = ""
        memaiPrincipalContato = ""
        memaiAlternativoContato = ""
        mnrRecINfPrelim = ""
        mcadIni = ""
        mindPrimeiroEmprego = ""
        mcnpjSindCategProf = ""
        mnrInscrAlocTemp = ""
        mcpfTrabSubstituidoTemp = ""
        mmatricTrabSubstituidoTemp = ""
        mCodCargo = ""
        mcodFuncao = ""
        mcodCateg = ""
        mdescSalVariavel = ""
        mclauAsseg = ""
        mnrInscricaoLocTrab = ""
        mtpLogradLocTrabDom = ""
        mdscLogradLocTrabDom = ""
        mnrLogradLocTrabDom = ""
        mcomplementoLocTrabDom = ""
        mbairroLocTrabDom = ""
        mcepLocTrabDom = ""
        mcodMunicLocTrabDom = ""
        mufLocTrabDom = ""
        mcpfSubstituidoDom = ""
        mmatricAntDom = ""
        mdscTpJornadaTF = ""
        mcodJornadaSegTFix = ""
        mcodJornadaTerTFix = ""
        mcodJornadaQuaTFix = ""
        mcodJornadaQuiTFix = ""
        mcodJornadaSexTFix = ""
        mcodJornadaSabTFix = ""
        mcodJornadaDomTFix = ""
        mcodJornadaDiaVarTFix = ""
        mcnpjSindTrabalhador = ""
        mnrProcJudAlvJud = ""
        mcnpjEmpregadorAnterior = ""
        mmatriculaEmpregadorAnterior = ""
        mobservacaoEmprAnterior = ""
        mcodCategOrigemTSVDS = ""
        mcnpjOrigemTSVDS = ""
        mmatricOrigemTSVDS = ""
        mcategOrigemCedente = ""
        mcnpjCedente = ""
        mmatriculaCedente = ""
        mnatEstagioTSVES = ""
        mnivEstagioTSVES = ""
        mareaAtuacaoTSVES = ""
        mnrApoliceTSVES = ""
        mcnpjInstEnsinoTSVES = ""
        mnomeRazaoInstEnsTSVES = ""
        mdescLogradouroInstEnsTSVES = ""
        mnrLogradouroInstEnsTSVES = ""
        mbairroInstEnsTSVES = ""
        mcepInstEnsTSVES = ""
        mcodMunicipioInstEnsTSVES = ""
        mufInstEnsTSVES = ""
        mcnpjAgIntTSVES = ""
        mnomeRazaoAgIntTSVES = ""
        mdescLogradouroAgIntTSVES = ""
        mnrLogradouroAgIntTSVES = ""
        mbairroAgIntTSVES = ""
        mcepAgIntTSVES = ""
        mcodMunicipioAgIntTSVES = ""
        mufAgIntTSVES = ""
        mcpfCoordenadorTSVES = ""
        mnomeCoordenadorTSVES = ""
        mnrReciboRetorno = ""

        mChaveAlteracao = ""
        mCodMotAfast = ""
        mnmSoc = ""
        minfoCota = ""
        mjustContr = ""
        mnrInscrTomaServ = ""
        mnrInscrAprend = ""
        mnrProcJud = ""
        mcodCarreira = ""
        mtmpParc = ""
        ' The H-prefixed counterparts are cleared along with their m-prefixed fields.
        HmnmSoc = ""
        HminfoCota = ""
        HmjustContr = ""
        HmnrInscrTomaServ = ""
        HmnrInscrAprend = ""
        HmnrProcJud = ""
        HmcodCarreira = ""
        HmtmpParc = ""


        ' Twenty-one numbered observation slots, 0 through 20, each with an H-prefixed twin below,
        ' all start empty.
        mobsContrTrab0 = ("")
        mobsContrTrab1 = ("")
        mobsContrTrab2 = ("")
        mobsContrTrab3 = ("")
        mobsContrTrab4 = ("")
        mobsContrTrab5 = ("")
        mobsContrTrab6 = ("")
        mobsContrTrab7 = ("")
        mobsContrTrab8 = ("")
        mobsContrTrab9 = ("")
        mobsContrTrab10 = ("")
        mobsContrTrab11 = ("")
        mobsContrTrab12 = ("")
        mobsContrTrab13 = ("")
        mobsContrTrab14 = ("")
        mobsContrTrab15 = ("")
        mobsContrTrab16 = ("")
        mobsContrTrab17 = ("")
        mobsContrTrab18 = ("")
        mobsContrTrab19 = ("")
        mobsContrTrab20 = ("")
        HmobsContrTrab0 = ("")
        HmobsContrTrab1 = ("")
        HmobsContrTrab2 = ("")
        HmobsContrTrab3 = ("")
        HmobsContrTrab4 = ("")
        HmobsContrTrab5 = ("")
        HmobsContrTrab6 = ("")
        HmobsContrTrab7 = ("")
        HmobsContrTrab8 = ("")
        HmobsContrTrab9 = ("")
        HmobsContrTrab10 = ("")
        HmobsContrTrab11 = ("")
        HmobsContrTrab12 = ("")
        HmobsContrTrab13 = ("")
        HmobsContrTrab14 = ("")
        HmobsContrTrab15 = ("")
        HmobsContrTrab16 = ("")
        HmobsContrTrab17 = ("")
        HmobsContrTrab18 = ("")
        HmobsContrTrab19 = ("")
        HmobsContrTrab20 = ("")

        ' The remaining H-prefixed fields are reset in the same order as their m-prefixed
        ' counterparts above.
        HmHoraGeracao = ""
        HmCodEmpresa = ""
        HmcpfTrab = ""
        HmnisTrab = ""
        HmchvIdentificacao = ""
        Hmmatricula = ""
        HmIndExportacao = ""
        HmExportado = ""
        HmEvento = ""
        Hmversao = ""
        HmidEvento = ""
        HmnrRecibo = ""
        HmverProc = ""
        HmnrInscricao = ""
        HmnomeTrab = ""
        HmdscAlt = ""
        Hmsexo = ""
        HmcodMunicipioNascto = ""
        HmufNascto = ""
        HmpaisNascto = ""
        HmpaisNacionalidade = ""
        HmnomeMae = ""
        HmnomePai = ""
        HmnrCtps = ""
        HmserieCtps = ""
        HmufCtps = ""
        HmnrRIC = ""
        HmorgaoEmissorRIC = ""
        HmnrRG = ""
        HmorgaoEmissorRG = ""
        HmnrRNE = ""
        HmorgaoEmissorRNE = ""
        HmnrOC = ""
        HmorgaoEmissorOC = ""
        HmnrCNH = ""
        HmufCNH = ""
        HmcategoriaCNH = ""
        HmtpLogradouroEndBR = ""
        HmdescLogradouroEndBR = ""
        HmnrLogradouroEndBR = ""
        HmcomplementoEndBR = ""
        HmbairroEndBR = ""
        HmcepEndBR = ""
        HmcodMunicipioEndBR = ""
        HmufEndBR = ""
        HmpaisResidenciaEndExt = ""
        HmdescLogradouroEndExt = ""
        HmnrLogradouroEndExt = ""
        HmcomplementoEndExt = ""
        HmbairroEndExt = ""
        HmnomeCidadeEndExt = ""
        HmcodPostalEndExt = ""
        HmcasadoBrEstrang = ""
        HmfilhosBrEstrang = ""
        HmdefMotoraInfoDefic = ""
        HmdefVisualInfoDefic = ""
        HmdefAuditivaInfoDefic = ""
        HmdefMentalInfoDefic = ""
        HmdefIntelectualInfoDefic = ""
        HmreabilitacaoInfoDefic = ""
        HmObservacaoInfoDefic = ""
        HmtrabAposentado = ""
        HmfonePrincipalContato = ""
        HmfoneAlternativoContato = ""
        HmemaiPrincipalContato = ""
        HmemaiAlternativoContato = ""
        HmnrRecINfPrelim = ""
        HmcadIni = ""
        HmindPrimeiroEmprego = ""
        HmcnpjSindCategProf = ""
        HmnrInscrAlocTemp = ""
        HmcpfTrabSubstituidoTemp = ""
        HmmatricTrabSubstituidoTemp = ""
        HmCodCargo = ""
        HmcodFuncao = ""
        HmcodCateg = ""
        HmdescSalVariavel = ""
        HmclauAsseg = ""
        HmnrInscricaoLocTrab = ""
        HmtpLogradLocTrabDom = ""
        HmdscLogradLocTrabDom = ""
        HmnrLogradLocTrabDom = ""
        HmcomplementoLocTrabDom = ""
        HmbairroLocTrabDom = ""
        HmcepLocTrabDom = ""
        HmcodMunicLocTrabDom = ""
        HmufLocTrabDom = ""
        HmcpfSubstituidoDom = ""
        HmmatricAntDom = ""
        HmdscTpJornadaTF = ""
        HmcodJornadaSegTFix = ""
        HmcodJornadaTerTFix = ""
        HmcodJornadaQuaTFix = ""
        HmcodJornadaQuiTFix = ""
        HmcodJornadaSexTFix = ""
        HmcodJornadaSabTFix = ""
        HmcodJornadaDomTFix = ""
        HmcodJornadaDiaVarTFix = ""
        HmcnpjSindTrabalhador = ""
        HmnrProcJudAlvJud = ""
        HmcnpjEmpregadorAnterior = ""
        HmmatriculaEmpregadorAnterior = ""
        HmobservacaoEmprAnterior = ""
        HmnrCrmAso = ""
        HmufCrmAso = ""
        HmcodCategOrigemTSVDS = ""
        HmcnpjOrigemTSVDS = ""
        HmmatricOrigemTSVDS = ""
        HmcategOrigemCedente = ""
        HmcnpjCedente = ""
        HmmatriculaCedente = ""
        HmnatEstagioTSVES = ""
        HmnivEstagioTSVES = ""
        HmareaAtuacaoTSVES = ""
        HmnrApoliceTSVES = ""
        HmcnpjInstEnsinoTSVES = ""
        HmnomeRazaoInstEnsTSVES = ""
        HmdescLogradouroInstEnsTSVES = ""
        HmnrLogradouroInstEnsTSVES = ""
        HmbairroInstEnsTSVES = ""
        HmcepInstEnsTSVES = ""
        HmcodMunicipioInstEnsTSVES = ""
        HmufInstEnsTSVES = ""
        HmcnpjAgIntTSVES = ""
        HmnomeRazaoAgIntTSVES = ""
        HmdescLogradouroAgIntTSVES = ""
        HmnrLogradouroAgIntTSVES = ""
        HmbairroAgIntTSVES = ""
        HmcepAgIntTSVES = ""
        HmcodMunicipioAgIntTSVES = ""
        HmufAgIntTSVES = ""
        HmcpfCoordenadorTSVES = ""
        HmnomeCoordenadorTSVES = ""
        HmCodMotAfast = ""
        ' The hook runs last, so any future code placed in it sees fields that are already reset.
        Class_Initialize_VB6()
    End Sub
    ''' <summary>
    ''' Standard dispose pattern: the cleanup runs through Dispose(True), then finalization is
    ''' suppressed for this instance.
    ''' </summary>
    Public Sub Dispose() Implements IDisposable.Dispose
        Dispose(True)
        GC.SuppressFinalize(Me)
    End Sub
    ''' <summary>
    ''' The disposing flag is not inspected, so the same teardown runs whatever value is passed.
    ''' </summary>
    Protected Overridable Sub Dispose(ByVal disposing As Boolean)
        Class_Terminate_VB6()
    End Sub
End Class
