' Deletes worker registration rows from ESO_CAD_TRABALHADOR, steps through a loaded recordset and
' releases the object's database handles, on top of a large set of string fields that describe one
' worker row. Each statement is built as marker text and passed to CR77Lib.oSQL.CR_Traduz, and
' only the translated CR_SQLGerado reaches mCnx. When the translation fails, error 1019 is shown
' with the generated text and nothing runs. ExcluiAnterior removes rows by the full key. Exclui
' first selects the rows whose Exportado is not S or E, then deletes each of them together with
' its ESO_CAD_TRABALHADOR_DEP rows. Results go to mRetorno: 0 for success, 2 for failure, and 1
' from LeProximo when there is no further row.
Partial Class o77ESOCadTrabalhador20
    Implements IDisposable

    Dim mChaveExiste As Boolean = False
    Dim mBuscaChave As Boolean = False

    Dim mTipoBanco As Short = -1

    ''' <summary>
    ''' mHoraGeracao, mCodEmpresa and mchvIdentificacao, together with mDataGeracao and mNroFilial,
    ''' form the five-part key that both delete methods filter on.
    ''' </summary>
    Dim mHoraGeracao As String = ""
    Dim mCodEmpresa As String = ""
    Dim mcpfTrab As String = ""
    Dim mnisTrab As String = ""
    Dim mchvIdentificacao As String = ""
    Dim mmatricula As String = ""
    Dim mIndExportacao As String = ""
    Dim mExportado As String = ""
    Dim mEvento As String = ""
    Dim mversao As String = ""
    Dim midEvento As String = ""
    Dim mnrRecibo As String = ""
    Dim mverProc As String = ""
    Dim mnrInscricao As String = ""
    Dim mnomeTrab As String = ""
    Dim msexo As String = ""
    Dim mcodMunicipioNascto As String = ""
    Dim mufNascto As String = ""
    Dim mpaisNascto As String = ""
    Dim mpaisNacionalidade As String = ""
    Dim mnomeMae As String = ""
    Dim mnomePai As String = ""
    Dim mnrCtps As String = ""
    Dim mserieCtps As String = ""
    Dim mufCtps As String = ""
    Dim mnrRIC As String = ""
    Dim morgaoEmissorRIC As String = ""
    Dim mnrRG As String = ""
    Dim morgaoEmissorRG As String = ""
    Dim mnrRNE As String = ""
    Dim morgaoEmissorRNE As String = ""
    Dim mnrOC As String = ""
    Dim morgaoEmissorOC As String = ""
    Dim mnrCNH As String = ""
    Dim mufCNH As String = ""
    Dim mcategoriaCNH As String = ""
    Dim mtpLogradouroEndBR As String = ""
    Dim mdescLogradouroEndBR As String = ""
    Dim mnrLogradouroEndBR As String = ""
    Dim mcomplementoEndBR As String = ""
    Dim mbairroEndBR As String = ""
    Dim mcepEndBR As String = ""
    Dim mcodMunicipioEndBR As String = ""
    Dim mufEndBR As String = ""
    Dim mpaisResidenciaEndExt As String = ""
    Dim mdescLogradouroEndExt As String = ""
    Dim mnrLogradouroEndExt As String = ""
    Dim mcomplementoEndExt As String = ""
    Dim mbairroEndExt As String = ""
    Dim mnomeCidadeEndExt As String = ""
    Dim mcodPostalEndExt As String = ""
    Dim mcasadoBrEstrang As String = ""
    Dim mfilhosBrEstrang As String = ""
    Dim mdefMotoraInfoDefic As String = ""
    Dim mdefVisualInfoDefic As String = ""
    Dim mdefAuditivaInfoDefic As String = ""
    Dim mdefMentalInfoDefic As String = ""
    Dim mdefIntelectualInfoDefic As String = ""
    Dim mreabilitacaoInfoDefic As String = ""
    Dim mObservacaoInfoDefic As String = ""
    Dim mtrabAposentado As String = ""
    Dim mfonePrincipalContato As String = ""
    Dim mfoneAlternativoContato As String = ""
    Dim memaiPrincipalContato As String = ""
    Dim memaiAlternativoContato As String = ""
    Dim mnrRecINfPrelim As String = ""
    Dim mindPrimeiroEmprego As String = ""
    Dim mcnpjSindCategProf As String = ""
    Dim mnrInscrAlocTemp As String = ""
    Dim mcpfTrabSubstituidoTemp As String = ""
    Dim mmatricTrabSubstituidoTemp As String = ""
    Dim mcodCargo As String = ""
    Dim mcodFuncao As String = ""
    Dim mcodCateg As String = ""
    Dim mdescSalVariavel As String = ""
    Dim mnrInscricaoLocTrab As String = ""
    Dim mtpLogradLocTrabDom As String = ""
    Dim mdscLogradLocTrabDom As String = ""
    Dim mnrLogradLocTrabDom As String = ""
    Dim mcomplementoLocTrabDom As String = ""
    Dim mbairroLocTrabDom As String = ""
    Dim mcepLocTrabDom As String = ""
    Dim mcodMunicLocTrabDom As String = ""
    Dim mufLocTrabDom As String = ""
    Dim mdscTpJornadaTF As String = ""
    Dim mcodJornadaSegTFix As String = ""
    Dim mcodJornadaTerTFix As String = ""
    Dim mcodJornadaQuaTFix As String = ""
    Dim mcodJornadaQuiTFix As String = ""
    Dim mcodJornadaSexTFix As String = ""
    Dim mcodJornadaSabTFix As String = ""
    Dim mcodJornadaDomTFix As String = ""
    Dim mcodJornadaDiaVarTFix As String = ""
    Dim mcnpjSindTrabalhador As String = ""
    Dim mnrProcJudAlvJud As String = ""
    Dim mcnpjEmpregadorAnterior As String = ""
    Dim mmatriculaEmpregadorAnterior As String = ""
    Dim mobservacaoEmprAnterior As String = ""
    Dim mnrCrmAso As String = ""
    Dim mufCrmAso As String = ""
    Dim mcodCategOrigemTSVDS As String = ""
    Dim mcnpjOrigemTSVDS As String = ""
    Dim mmatricOrigemTSVDS As String = ""
    Dim mcategOrigemCedente As String = ""
    Dim mcnpjCedente As String = ""
    Dim mmatriculaCedente As String = ""
    Dim mnatEstagioTSVES As String = ""
    Dim mnivEstagioTSVES As String = ""
    Dim mareaAtuacaoTSVES As String = ""
    Dim mnrApoliceTSVES As String = ""
    Dim mcnpjInstEnsinoTSVES As String = ""
    Dim mnomeRazaoInstEnsTSVES As String = ""
    Dim mdescLogradouroInstEnsTSVES As String = ""
    Dim mnrLogradouroInstEnsTSVES As String = ""
    Dim mbairroInstEnsTSVES As String = ""
    Dim mcepInstEnsTSVES As String = ""
    Dim mcodMunicipioInstEnsTSVES As String = ""
    Dim mufInstEnsTSVES As String = ""
    Dim mcnpjAgIntTSVES As String = ""
    Dim mnomeRazaoAgIntTSVES As String = ""
    Dim mdescLogradouroAgIntTSVES As String = ""
    Dim mnrLogradouroAgIntTSVES As String = ""
    Dim mbairroAgIntTSVES As String = ""
    Dim mcepAgIntTSVES As String = ""
    Dim mcodMunicipioAgIntTSVES As String = ""
    Dim mufAgIntTSVES As String = ""
    Dim mcpfCoordenadorTSVES As String = ""
    Dim mnomeCoordenadorTSVES As String = ""
    Dim mnrReciboRetorno As String = ""
    Dim mChaveAlteracao As String = ""
    Dim mCodMotAfast As String = ""

    ''' <summary>
    ''' Each Hm field has the same name as an m field after its prefix and also starts empty.
    ''' mnrReciboRetorno and mChaveAlteracao are the only m text fields without an Hm counterpart.
    ''' </summary>
    Dim HmHoraGeracao As String = ""
    Dim HmCodEmpresa As String = ""
    Dim HmcpfTrab As String = ""
    Dim HmnisTrab As String = ""
    Dim HmchvIdentificacao As String = ""
    Dim Hmmatricula As String = ""
    Dim HmIndExportacao As String = ""
    Dim HmExportado As String = ""
    Dim HmEvento As String = ""
    Dim Hmversao As String = ""
    Dim HmidEvento As String = ""
    Dim HmnrRecibo As String = ""
    Dim HmverProc As String = ""
    Dim HmnrInscricao As String = ""
    Dim HmnomeTrab As String = ""
    Dim Hmsexo As String = ""
    Dim HmcodMunicipioNascto As String = ""
    Dim HmufNascto As String = ""
    Dim HmpaisNascto As String = ""
    Dim HmpaisNacionalidade As String = ""
    Dim HmnomeMae As String = ""
    Dim HmnomePai As String = ""
    Dim HmnrCtps As String = ""
    Dim HmserieCtps As String = ""
    Dim HmufCtps As String = ""
    Dim HmnrRIC As String = ""
    Dim HmorgaoEmissorRIC As String = ""
    Dim HmnrRG As String = ""
    Dim HmorgaoEmissorRG As String = ""
    Dim HmnrRNE As String = ""
    Dim HmorgaoEmissorRNE As String = ""
    Dim HmnrOC As String = ""
    Dim HmorgaoEmissorOC As String = ""
    Dim HmnrCNH As String = ""
    Dim HmufCNH As String = ""
    Dim HmcategoriaCNH As String = ""
    Dim HmtpLogradouroEndBR As String = ""
    Dim HmdescLogradouroEndBR As String = ""
    Dim HmnrLogradouroEndBR As String = ""
    Dim HmcomplementoEndBR As String = ""
    Dim HmbairroEndBR As String = ""
    Dim HmcepEndBR As String = ""
    Dim HmcodMunicipioEndBR As String = ""
    Dim HmufEndBR As String = ""
    Dim HmpaisResidenciaEndExt As String = ""
    Dim HmdescLogradouroEndExt As String = ""
    Dim HmnrLogradouroEndExt As String = ""
    Dim HmcomplementoEndExt As String = ""
    Dim HmbairroEndExt As String = ""
    Dim HmnomeCidadeEndExt As String = ""
    Dim HmcodPostalEndExt As String = ""
    Dim HmcasadoBrEstrang As String = ""
    Dim HmfilhosBrEstrang As String = ""
    Dim HmdefMotoraInfoDefic As String = ""
    Dim HmdefVisualInfoDefic As String = ""
    Dim HmdefAuditivaInfoDefic As String = ""
    Dim HmdefMentalInfoDefic As String = ""
    Dim HmdefIntelectualInfoDefic As String = ""
    Dim HmreabilitacaoInfoDefic As String = ""
    Dim HmObservacaoInfoDefic As String = ""
    Dim HmtrabAposentado As String = ""
    Dim HmfonePrincipalContato As String = ""
    Dim HmfoneAlternativoContato As String = ""
    Dim HmemaiPrincipalContato As String = ""
    Dim HmemaiAlternativoContato As String = ""
    Dim HmnrRecINfPrelim As String = ""
    Dim HmindPrimeiroEmprego As String = ""
    Dim HmcnpjSindCategProf As String = ""
    Dim HmnrInscrAlocTemp As String = ""
    Dim HmcpfTrabSubstituidoTemp As String = ""
    Dim HmmatricTrabSubstituidoTemp As String = ""
    Dim HmCodCargo As String = ""
    Dim HmcodFuncao As String = ""
    Dim HmcodCateg As String = ""
    Dim HmdescSalVariavel As String = ""
    Dim HmnrInscricaoLocTrab As String = ""
    Dim HmtpLogradLocTrabDom As String = ""
    Dim HmdscLogradLocTrabDom As String = ""
    Dim HmnrLogradLocTrabDom As String = ""
    Dim HmcomplementoLocTrabDom As String = ""
    Dim HmbairroLocTrabDom As String = ""
    Dim HmcepLocTrabDom As String = ""
    Dim HmcodMunicLocTrabDom As String = ""
    Dim HmufLocTrabDom As String = ""
    Dim HmdscTpJornadaTF As String = ""
    Dim HmcodJornadaSegTFix As String = ""
    Dim HmcodJornadaTerTFix As String = ""
    Dim HmcodJornadaQuaTFix As String = ""
    Dim HmcodJornadaQuiTFix As String = ""
    Dim HmcodJornadaSexTFix As String = ""
    Dim HmcodJornadaSabTFix As String = ""
    Dim HmcodJornadaDomTFix As String = ""
    Dim HmcodJornadaDiaVarTFix As String = ""
    Dim HmcnpjSindTrabalhador As String = ""
    Dim HmnrProcJudAlvJud As String = ""
    Dim HmcnpjEmpregadorAnterior As String = ""
    Dim HmmatriculaEmpregadorAnterior As String = ""
    Dim HmobservacaoEmprAnterior As String = ""
    Dim HmnrCrmAso As String = ""
    Dim HmufCrmAso As String = ""
    Dim HmcodCategOrigemTSVDS As String = ""
    Dim HmcnpjOrigemTSVDS As String = ""
    Dim HmmatricOrigemTSVDS As String = ""
    Dim HmcategOrigemCedente As String = ""
    Dim HmcnpjCedente As String = ""
    Dim HmmatriculaCedente As String = ""
    Dim HmnatEstagioTSVES As String = ""
    Dim HmnivEstagioTSVES As String = ""
    Dim HmareaAtuacaoTSVES As String = ""
    Dim HmnrApoliceTSVES As String = ""
    Dim HmcnpjInstEnsinoTSVES As String = ""
    Dim HmnomeRazaoInstEnsTSVES As String = ""
    Dim HmdescLogradouroInstEnsTSVES As String = ""
    Dim HmnrLogradouroInstEnsTSVES As String = ""
    Dim HmbairroInstEnsTSVES As String = ""
    Dim HmcepInstEnsTSVES As String = ""
    Dim HmcodMunicipioInstEnsTSVES As String = ""
    Dim HmufInstEnsTSVES As String = ""
    Dim HmcnpjAgIntTSVES As String = ""
    Dim HmnomeRazaoAgIntTSVES As String = ""
    Dim HmdescLogradouroAgIntTSVES As String = ""
    Dim HmnrLogradouroAgIntTSVES As String = ""
    Dim HmbairroAgIntTSVES As String = ""
    Dim HmcepAgIntTSVES As String = ""
    Dim HmcodMunicipioAgIntTSVES As String = ""
    Dim HmufAgIntTSVES As String = ""
    Dim HmcpfCoordenadorTSVES As String = ""
    Dim HmnomeCoordenadorTSVES As String = ""
    Dim HmCodMotAfast As String = ""


    ''' <summary>
    ''' Deletes the main-table rows that match all five key values. Unlike Exclui, it does not look
    ''' at Exportado and does not touch ESO_CAD_TRABALHADOR_DEP. NroFilial and chvIdentificacao are
    ''' always in the filter here, so both must be set.
    ''' </summary>
    Public Sub ExcluiAnterior()
        On Error GoTo TrataErro

        Dim Sql As String
        Dim ErrC As Short


        Sql = "DELETE FROM" & " ESO_CAD_TRABALHADOR"
        Sql = Sql & " WHERE "


        ' Each value is wrapped in the marker for its kind: @ for the date, $[...] for text and %
        ' for the branch number. CR_Traduz resolves these markers before anything is executed.
        Sql = Sql & " DataGeracao = @" & mDataGeracao


        Sql = Sql & " AND HoraGeracao =$[" & mHoraGeracao & "]"


        Sql = Sql & " AND CodEmpresa =$[" & mCodEmpresa & "]"


        Sql = Sql & " AND NroFilial = %" & mNroFilial


        Sql = Sql & " AND chvIdentificacao =$[" & mchvIdentificacao & "]"


        With CR77Lib.oSQL
            If .CR_Traduz(Sql, False) Then
                ' A database error raised by Execute jumps to TrataErro, so mRetorno is set to 0
                ' only if the delete itself succeeded.
                mCnx.Execute(.CR_SQLGerado)
            Else
                ErrC = oErr.CR_ExibeErros(1019, .CR_MsgErro & Chr(13) & Chr(10) & .CR_SQLGerado, 16, "Método: Exclui", 0)
                mRetorno = 2
                Exit Sub
            End If
        End With


        ' A delete that matched no rows still ends here and counts as success.
        mRetorno = 0
        Exit Sub


' Runtime errors from building or executing the statement are shown with their own number, and the
' call is marked failed with 2.
TrataErro:
        ErrC = oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Método: Exclui", 0)
        mRetorno = 2

    End Sub

    ''' <summary>
    ''' Deletes every matching row that has not been exported, plus its dependent rows. How wide the
    ''' match is depends on mNroFilial.
    ''' </summary>
    Public Sub Exclui()
        On Error GoTo TrataErro

        Dim Sql As String
        ' This local recordset hides the class field mDset, so Exclui leaves the cursor that
        ' LeProximo and the terminate routine work on untouched.
        Dim mDset As ADODB.Recordset
        Dim ErrC As Short


        Sql = "SELECT * FROM" & " ESO_CAD_TRABALHADOR"
        Sql = Sql & " WHERE "


        Sql = Sql & " DataGeracao = @" & mDataGeracao


        Sql = Sql & " AND HoraGeracao =$[" & mHoraGeracao & "]"


        Sql = Sql & " AND CodEmpresa =$[" & mCodEmpresa & "]"
        ' Rows marked S or E in Exportado are kept. NULL needs its own test because a comparison
        ' with NULL is never true in SQL, so without it unmarked rows would be skipped.
        Sql = Sql & " AND (Exportado Is Null OR (Exportado <> $[S] AND Exportado <> $[E]))"


        ' mNroFilial is tested as a Boolean, so any nonzero branch adds the branch and
        ' chvIdentificacao filters. For example, mNroFilial = 0 drops both filters and deletes
        ' every unexported row of that generation date, time and company, across all branches and
        ' identifiers.
        If mNroFilial Then
            Sql = Sql & " AND NroFilial = %" & mNroFilial


            Sql = Sql & " AND chvIdentificacao =$[" & mchvIdentificacao & "]"
        End If



        With CR77Lib.oSQL
            If .CR_Traduz(Sql, False) Then
                ' The recordset returned here is read forward with MoveNext until EOF.
                mDset = mCnx.Execute(.CR_SQLGerado, , 0)
            Else
                ErrC = oErr.CR_ExibeErros(1019, .CR_MsgErro & Chr(13) & Chr(10) & .CR_SQLGerado, 16, "Método: Exclui", 0)
                mRetorno = 2
                Exit Sub
            End If
        End With


        ' Each selected row is deleted with its own stored key values, not the member values. This
        ' lets the loop hit the right row in every branch when the branch filter was dropped.
        While Not mDset.EOF


            Sql = "DELETE FROM" & " ESO_CAD_TRABALHADOR"
            Sql = Sql & " WHERE "


            Sql = Sql & " DataGeracao = @" & mDset.Fields("DataGeracao").Value


            Sql = Sql & " AND HoraGeracao =$[" & mDset.Fields("HoraGeracao").Value & "]"


            Sql = Sql & " AND CodEmpresa =$[" & mDset.Fields("CodEmpresa").Value & "]"


            Sql = Sql & " AND NroFilial = %" & mDset.Fields("NroFilial").Value


            Sql = Sql & " AND chvIdentificacao =$[" & mDset.Fields("chvIdentificacao").Value & "]"


            With CR77Lib.oSQL
                If .CR_Traduz(Sql, False) Then
                    mCnx.Execute(.CR_SQLGerado)
                Else
                    ' The early exit skips the Close after the loop, so the recordset is closed
                    ' here first.
                    ErrC = oErr.CR_ExibeErros(1019, .CR_MsgErro & Chr(13) & Chr(10) & .CR_SQLGerado, 16, "Método: Exclui", 0)
                    mRetorno = 2
                    mDset.Close()
                    Exit Sub
                End If
            End With


            ' Dependent rows are deleted with the same five key values, after the main row. If
            ' this step fails, the main row for the current key has already been deleted and stays
            ' deleted.
            Sql = "DELETE FROM" & " ESO_CAD_TRABALHADOR_DEP"
            Sql = Sql & " WHERE "


            Sql = Sql & " DataGeracao = @" & mDset.Fields("DataGeracao").Value


            Sql = Sql & " AND HoraGeracao =$[" & mDset.Fields("HoraGeracao").Value & "]"


            Sql = Sql & " AND CodEmpresa =$[" & mDset.Fields("CodEmpresa").Value & "]"


            Sql = Sql & " AND NroFilial = %" & mDset.Fields("NroFilial").Value


            Sql = Sql & " AND chvIdentificacao =$[" & mDset.Fields("chvIdentificacao").Value & "]"


            With CR77Lib.oSQL
                If .CR_Traduz(Sql, False) Then
                    mCnx.Execute(.CR_SQLGerado)
                Else
                    ErrC = oErr.CR_ExibeErros(1019, .CR_MsgErro & Chr(13) & Chr(10) & .CR_SQLGerado, 16, "Método: Exclui", 0)
                    mRetorno = 2
                    mDset.Close()
                    Exit Sub
                End If
            End With

            ' Without this advance the loop would run on the same row forever.
            mDset.MoveNext()
        End While

        mDset.Close()

        ' An empty selection also reaches this point, so finding nothing to delete counts as
        ' success.
        mRetorno = 0
        Exit Sub


TrataErro:
        ErrC = oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Método: Exclui", 0)
        ' When the error came before the select returned, the local recordset is still Nothing at
        ' this point.
        FechaRecordset(mDset)
        mRetorno = 2

    End Sub

    ''' <summary>
    ''' Moves the class recordset mDset to the next row and copies it into the fields through
    ''' sMoveDados. mRetorno 1 means there is no recordset or no further row.
    ''' </summary>
    Public Sub LeProximo()
        ' An error in MoveNext does not reach the caller: execution continues with the EOF test.
        On Error Resume Next


        If mDset Is Nothing Then
            mRetorno = 1
            Exit Sub
        End If


        ' The advance happens before the EOF test, so the row that was current when LeProximo was
        ' called is skipped, not re-read.
        mDset.MoveNext()
        If mDset.EOF Then
            mRetorno = 1
        Else
            sMoveDados()
        End If

    End Sub


    Private Sub Class_Initialize_VB6()

    End Sub

    Private Sub Class_Terminate_VB6()
        ' Resume Next lets both references be dropped even if closing the recordset fails.
        On Error Resume Next

        FechaRecordset(mDset)
        mDset = Nothing
        mCnx = Nothing
    End Sub

    ''' <summary>
    ''' The VB6-style initializer is empty, so construction leaves only the field defaults declared
    ''' above.
    ''' </summary>
    Public Sub New()
        MyBase.New()
        Class_Initialize_VB6()
    End Sub

    ''' <summary>
    ''' Cleanup runs through the overload below, and the object is then taken off the finalization
    ''' queue.
    ''' </summary>
    Public Overloads Sub [Dispose]() Implements IDisposable.Dispose
        Me.Dispose(True)
        System.GC.SuppressFinalize(Me)
    End Sub
    ''' <summary>
    ''' The disposing flag is not checked: every call runs Class_Terminate_VB6, and calling Dispose
    ''' again repeats the close and release.
    ''' </summary>
    Protected Overridable Overloads Sub Dispose(ByVal disposing As Boolean)
        Class_Terminate_VB6()
    End Sub
End Class
