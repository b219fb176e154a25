' Finds the newest exported, receipted eSocial worker record for a company and identification key
' in ESO_CAD_TRABALHADOR, then copies the columns of that row into the class's Hm* fields.
' sBuscaHistorico first checks mCnx and mTipoBanco and calls sLimpaHistorico. It then builds the
' query with markers that oSQL.CR_Traduz turns into provider SQL, and binds five text parameters
' through sAdicionaParametroTexto before executing. The result is left in mRetorno: 0 when a row
' was loaded, 1 when none matched, 2 on any failure. The open result stays in mDset until the next
' call.
Imports ADODB
Imports CR77Lib

Partial Friend Class o77ESOCadTrabalhador
    Implements IDisposable

    ''' <summary>
    ''' Takes the company code, the worker's identification key and the event code being prepared.
    ''' The key is searched in four forms: as given, and with the suffixes _1, _2 and _3. The event
    ''' code decides which earlier event types count as history. Nothing is returned; callers read
    ''' mRetorno and then the Hm* fields, which are fully filled only when mRetorno ends as 0.
    ''' </summary>
    Public Sub sBuscaHistorico(pCodEmpresa As String, pNroFilial As Short, pchvIdentificacao As String, pEvento As String)
        ' From here on, any runtime error jumps to Erro_Sub, which reports it and sets mRetorno to
        ' 2. That includes a failed ADO call, a column name missing from the result, or a value
        ' too large for CShort. Hm* fields assigned before the failing line keep their new values.
        On Error GoTo Erro_Sub
        Dim sSQL As String = ""
        If mCnx Is Nothing Then
            ' Without a connection nothing can be queried, so the error is reported through oErr
            ' and mRetorno becomes 2. This exit comes before sLimpaHistorico runs, so the Hm*
            ' fields keep whatever they held from an earlier call.
            oErr.CR_ExibeErros(1002, "", 16, "Método: MontaSetAnt", 1)
            mRetorno = 2
            Exit Sub
        End If

        If mTipoBanco = -1 Then
            ' A database type of -1 is rejected the same way. The type is read again below to
            ' decide whether an extra clause on nrReciboRetorno is added, so it must be set before
            ' this method is called.
            oErr.CR_ExibeErros(1020, "", 16, "Método: MontaSetAnt", 1)
            mRetorno = 2
            Exit Sub
        End If

        ' State is a bit mask that can combine the open flag with other flags, so the open flag is
        ' tested with And rather than equality. Close is called only when that flag is set,
        ' because closing a recordset that is not open raises an ADO error, which would send
        ' control to Erro_Sub.
        If mDset IsNot Nothing AndAlso (mDset.State And ObjectStateEnum.adStateOpen) <> 0 Then
            mDset.Close()
        End If
        mDset = Nothing
        mDset = New Recordset

        ' Runs before the query, so it takes effect even when no row is found or the query fails.
        sLimpaHistorico()
        'Verificar se o evento é o eSoc2205
        sSQL = "SELECT * FROM ESO_CAD_TRABALHADOR"
        ' The query uses ? for values bound as ADO parameters, and the $[...] and % markers for
        ' values written inline. oSQL.CR_Traduz turns the whole string into the SQL of the current
        ' provider before it is executed.
        sSQL = sSQL & " WHERE "
        sSQL = sSQL & " CodEmpresa = ?"
        ' The key may be stored as given or with a numeric suffix. For a key ABC123 the four
        ' parameters are ABC123, ABC123_1, ABC123_2 and ABC123_3, so a row under any of those can
        ' be the one returned. The parentheses group the ORs, so the company and the later filters
        ' apply to all four alternatives.
        sSQL = sSQL & " AND (chvIdentificacao = ?"
        sSQL = sSQL & " OR chvIdentificacao = ?"
        sSQL = sSQL & " OR chvIdentificacao = ?"
        sSQL = sSQL & " OR chvIdentificacao = ?)"
        ' Only rows marked as exported are considered; the mark is written with the $[...] marker
        ' rather than bound.
        sSQL = sSQL & " AND Exportado = $[S]"

        If pEvento = "S-2205" Then  'Só altera os dados do cadastro (Reflete os dados no último começo de vida do trabalhador)
            ' For S-2205, rows of S-2205, S-2100, S-2200 or S-2300 all qualify, so the newest row
            ' of any of these four event types wins, not only an earlier S-2205.
            sSQL = sSQL & " AND (Evento = $[S-2205] OR Evento = $[S-2100] OR Evento = $[S-2200] OR Evento = $[S-2300])"
        ElseIf pEvento = "S-2206" Then  'Só altera os dados do cadastro do eSocial 2206 (Cadastro Admissão)
            ' For S-2206 the accepted set is S-2206, S-2100 and S-2200; S-2300 rows do not qualify
            ' here, unlike the S-2205 case.
            sSQL = sSQL & " AND (Evento = $[S-2206] OR Evento = $[S-2100] OR Evento = $[S-2200])"
        ElseIf pEvento = "S-2306" Then  'Só altera os dados do cadastro (Reflete os dados no último começo de vida do trabalhador)
            ' For S-2306 only S-2306 and S-2300 rows count. Any other pEvento value adds no event
            ' clause at all, so the newest matching row of any event type is returned.
            sSQL = sSQL & " AND (Evento = $[S-2306] OR Evento = $[S-2300])"
        End If

        ' The environment code from gTipoAmbAtualeSocial is written into the text with the %
        ' marker instead of being bound, so only rows of the current environment match. A row
        ' whose tpAmb is null never matches.
        sSQL = sSQL & " AND tpAmb = %" & CStr(gTipoAmbAtualeSocial)
        ' Rows without a return receipt are skipped, so only rows that came back with a receipt
        ' can serve as history.
        sSQL = sSQL & " AND nrReciboRetorno Is not Null"
        If mTipoBanco <> 1 Then
            ' For every database type except 1, rows whose nrReciboRetorno equals the $[@@]
            ' literal are excluded as well. Type 1 relies on the Is not Null test alone.
            sSQL = sSQL & " AND nrReciboRetorno <> $[@@] "
        End If
        ' Newest first: rows are ordered by generation date, then generation time, then receipt,
        ' all descending. When two rows share a date and time, the higher nrReciboRetorno comes
        ' first. Only the first row of this order is read below.
        sSQL = sSQL & " Order By DataGeracao DESC, HoraGeracao DESC, nrReciboRetorno DESC"

        With oSQL
            ' When translation succeeds, CR_SQLGerado holds the final text; when it fails, the
            ' command is never built.
            If .CR_Traduz(sSQL, False) Then
                ' A new command is built on each call, so parameters appended here never carry
                ' over from an earlier search.
                Dim oCmd As New Command
                ' The command runs on mCnx, the same connection checked at the start.
                oCmd.ActiveConnection = mCnx
                oCmd.CommandText = .CR_SQLGerado
                oCmd.CommandType = CommandTypeEnum.adCmdText
                ' With adCmdText, parameters bind to the ? markers by position, not by name. These
                ' five must therefore be appended in the same order as the markers: the company
                ' code first, then the key and its three suffixed forms. The names serve only as
                ' labels.
                sAdicionaParametroTexto(oCmd, "pCodEmpresa", pCodEmpresa)
                sAdicionaParametroTexto(oCmd, "pChv0", pchvIdentificacao)
                ' Suffixes are appended to the caller's text as given. An empty key produces _1,
                ' _2 and _3. A Nothing key also yields the bare suffixes, because & treats Nothing
                ' as an empty string, while the helper turns the unsuffixed Nothing into an empty
                ' string.
                sAdicionaParametroTexto(oCmd, "pChv1", pchvIdentificacao & "_1")
                sAdicionaParametroTexto(oCmd, "pChv2", pchvIdentificacao & "_2")
                sAdicionaParametroTexto(oCmd, "pChv3", pchvIdentificacao & "_3")
                ' Execute returns a new recordset that replaces the one created above. mDset stays
                ' open when the method returns and is closed at the open-state test on the next
                ' call.
                mDset = oCmd.Execute()
            Else
                ' The report carries the translator's message followed by the generated text.
                ' mRetorno becomes 2 while mDset is still the empty recordset created above.
                oErr.CR_ExibeErros(1019, .CR_MsgErro & vbCrLf & .CR_SQLGerado, 16, "Método: MontaSetAnt", 0)
                mRetorno = 2
                Exit Sub
            End If
        End With

        ' Success is recorded before the EOF test, so an empty result ends with 1 and any returned
        ' row ends with 0.
        mRetorno = 0

        If mDset.EOF Then
            ' No row matched: mRetorno is 1 and the Hm* fields are left as sLimpaHistorico made
            ' them.
            mRetorno = 1
            Exit Sub
        End If

        'Buscando os dados do último começo de vida do trabalhador (Aplicar aqui as alterações que serão refletidas no cadatro)
        If IsNull(mDset.Fields("DataGeracao").Value) Then
            ' From here, each column of the current row, the first and newest one, is copied into
            ' its Hm field. Every block follows one rule: a database null becomes an empty string
            ' for text fields or 0 for numeric ones. Otherwise the value is converted with CStr,
            ' CShort, CInt or CDbl.
            HmDataGeracao = ""
        Else
            ' If the provider returns a Date value, CStr formats it with the current culture's
            ' settings. The text held in date fields therefore depends on the machine's regional
            ' settings and on the column type the provider reports.
            HmDataGeracao = CStr(mDset.Fields("DataGeracao").Value)
        End If

        If IsNull(mDset.Fields("HoraGeracao").Value) Then
            HmHoraGeracao = ""
        Else
            HmHoraGeracao = CStr(mDset.Fields("HoraGeracao").Value)
        End If

        If IsNull(mDset.Fields("CodEmpresa").Value) Then
            HmCodEmpresa = ""
        Else
            HmCodEmpresa = CStr(mDset.Fields("CodEmpresa").Value)
        End If

        If IsNull(mDset.Fields("NroFilial").Value) Then
            ' Numeric columns use 0 for null, so a stored 0 and a missing value cannot be told
            ' apart afterwards.
            HmNroFilial = 0
        Else
            ' CShort rounds a fractional value to the nearest whole number, with halves going to
            ' the even neighbour, so 2.5 becomes 2 and 3.5 becomes 4. It raises an overflow
            ' outside -32768 to 32767, which sends control to Erro_Sub.
            HmNroFilial = CShort(mDset.Fields("NroFilial").Value)
        End If

        If IsNull(mDset.Fields("cpfTrab").Value) Then
            HmcpfTrab = ""
        Else
            HmcpfTrab = CStr(mDset.Fields("cpfTrab").Value)
        End If

        If IsNull(mDset.Fields("nisTrab").Value) Then
            HmnisTrab = ""
        Else
            HmnisTrab = CStr(mDset.Fields("nisTrab").Value)
        End If

        If IsNull(mDset.Fields("CodPessoa").Value) Then
            HmCodPessoa = 0
        Else
            ' CodPessoa uses CInt, so values up to 2147483647 fit, while the codes read with
            ' CShort are limited to the Short range.
            HmCodPessoa = CInt(mDset.Fields("CodPessoa").Value)
        End If

        If IsNull(mDset.Fields("chvIdentificacao").Value) Then
            HmchvIdentificacao = ""
        Else
            ' Holds the key exactly as stored in the chosen row, which may be one of the suffixed
            ' forms. For example, it is ABC123_2 when the caller passed ABC123 and only the
            ' suffixed row qualified or was newest.
            HmchvIdentificacao = CStr(mDset.Fields("chvIdentificacao").Value)
        End If

        If IsNull(mDset.Fields("matricula").Value) Then
            Hmmatricula = ""
        Else
            Hmmatricula = CStr(mDset.Fields("matricula").Value)
        End If

        If IsNull(mDset.Fields("ESTipoCategoria").Value) Then
            HmESTipoCategoria = 0
        Else
            HmESTipoCategoria = CShort(mDset.Fields("ESTipoCategoria").Value)
        End If

        If IsNull(mDset.Fields("ESTipoVinculo").Value) Then
            HmESTipoVinculo = 0
        Else
            HmESTipoVinculo = CShort(mDset.Fields("ESTipoVinculo").Value)
        End If

        If IsNull(mDset.Fields("DtInicioIntervGeracao").Value) Then
            HmDtInicioIntervGeracao = ""
        Else
            HmDtInicioIntervGeracao = CStr(mDset.Fields("DtInicioIntervGeracao").Value)
        End If

        If IsNull(mDset.Fields("DtFinalIntervGeracao").Value) Then
            HmDtFinalIntervGeracao = ""
        Else
            HmDtFinalIntervGeracao = CStr(mDset.Fields("DtFinalIntervGeracao").Value)
        End If

        If IsNull(mDset.Fields("DtGeracao").Value) Then
            HmDtGeracao = ""
        Else
            ' DtGeracao is a separate column from DataGeracao, read at the start of the copy; both
            ' are kept in their own fields.
            HmDtGeracao = CStr(mDset.Fields("DtGeracao").Value)
        End If


        If IsNull(mDset.Fields("IndExportacao").Value) Then
            HmIndExportacao = ""
        Else
            HmIndExportacao = CStr(mDset.Fields("IndExportacao").Value)
        End If

        If IsNull(mDset.Fields("Exportado").Value) Then
            HmExportado = ""
        Else
            HmExportado = CStr(mDset.Fields("Exportado").Value)
        End If

        If IsNull(mDset.Fields("Evento").Value) Then
            HmEvento = ""
        Else
            ' Records which event type the chosen row came from. With pEvento S-2205 this can be
            ' S-2100, S-2200, S-2300 or S-2205, as allowed by the filter built above.
            HmEvento = CStr(mDset.Fields("Evento").Value)
        End If

        If IsNull(mDset.Fields("versao").Value) Then
            Hmversao = ""
        Else
            Hmversao = CStr(mDset.Fields("versao").Value)
        End If

        If IsNull(mDset.Fields("idEvento").Value) Then
            HmidEvento = ""
        Else
            HmidEvento = CStr(mDset.Fields("idEvento").Value)
        End If

        If IsNull(mDset.Fields("indRetificacao").Value) Then
            HmindRetificacao = 0
        Else
            HmindRetificacao = CShort(mDset.Fields("indRetificacao").Value)
        End If

        If IsNull(mDset.Fields("nrRecibo").Value) Then
            HmnrRecibo = ""
        Else
            ' nrRecibo is copied as stored. nrReciboRetorno, which the query filters and sorts on,
            ' is not copied into any field here.
            HmnrRecibo = CStr(mDset.Fields("nrRecibo").Value)
        End If

        If IsNull(mDset.Fields("tpAmb").Value) Then
            HmtpAmb = 0
        Else
            ' The query compares tpAmb with gTipoAmbAtualeSocial, so a loaded row always has a
            ' non-null tpAmb. This field therefore holds that environment code converted to Short.
            HmtpAmb = CShort(mDset.Fields("tpAmb").Value)
        End If

        If IsNull(mDset.Fields("procEmi").Value) Then
            HmprocEmi = 0
        Else
            HmprocEmi = CShort(mDset.Fields("procEmi").Value)
        End If

        If IsNull(mDset.Fields("verProc").Value) Then
            HmverProc = ""
        Else
            HmverProc = CStr(mDset.Fields("verProc").Value)
        End If

        If IsNull(mDset.Fields("tpInscricao").Value) Then
            HmtpInscricao = 0
        Else
            HmtpInscricao = CShort(mDset.Fields("tpInscricao").Value)
        End If

        If IsNull(mDset.Fields("nrInscricao").Value) Then
            HmnrInscricao = ""
        Else
            HmnrInscricao = CStr(mDset.Fields("nrInscricao").Value)
        End If

        If IsNull(mDset.Fields("nomeTrab").Value) Then
            HmnomeTrab = ""
        Else
            HmnomeTrab = CStr(mDset.Fields("nomeTrab").Value)
        End If

        If IsNull(mDset.Fields("dtAlteracao").Value) Then
            HmdtAlteracao = ""
        Else
            HmdtAlteracao = CStr(mDset.Fields("dtAlteracao").Value)
        End If

        If IsNull(mDset.Fields("dtEf").Value) Then
            HmdtEf = ""
        Else
            HmdtEf = CStr(mDset.Fields("dtEf").Value)
        End If

        If IsNull(mDset.Fields("dscAlt").Value) Then
            HmdscAlt = ""
        Else
            HmdscAlt = CStr(mDset.Fields("dscAlt").Value)
        End If

        If IsNull(mDset.Fields("Sexo").Value) Then
            Hmsexo = ""
        Else
            Hmsexo = CStr(mDset.Fields("Sexo").Value)
        End If

        If IsNull(mDset.Fields("RacaCor").Value) Then
            HmracaCor = 0
        Else
            HmracaCor = CShort(mDset.Fields("RacaCor").Value)
        End If

        If IsNull(mDset.Fields("EstadoCivil").Value) Then
            HmestadoCivil = 0
        Else
            HmestadoCivil = CShort(mDset.Fields("EstadoCivil").Value)
        End If

        If IsNull(mDset.Fields("grauInstrucao").Value) Then
            HmgrauInstrucao = 0
        Else
            HmgrauInstrucao = CShort(mDset.Fields("grauInstrucao").Value)
        End If

        If IsNull(mDset.Fields("dtNascto").Value) Then
            HmdtNascto = ""
        Else
            HmdtNascto = CStr(mDset.Fields("dtNascto").Value)
        End If

        If IsNull(mDset.Fields("codMunicipioNascto").Value) Then
            HmcodMunicipioNascto = ""
        Else
            ' Code columns such as this one are converted with CStr. If the provider returns them
            ' as text, leading zeros survive; a numeric column would be formatted without them.
            HmcodMunicipioNascto = CStr(mDset.Fields("codMunicipioNascto").Value)
        End If

        If IsNull(mDset.Fields("ufNascto").Value) Then
            HmufNascto = ""
        Else
            HmufNascto = CStr(mDset.Fields("ufNascto").Value)
        End If

        If IsNull(mDset.Fields("paisNascto").Value) Then
            HmpaisNascto = ""
        Else
            HmpaisNascto = CStr(mDset.Fields("paisNascto").Value)
        End If

        If IsNull(mDset.Fields("paisNacionalidade").Value) Then
            HmpaisNacionalidade = ""
        Else
            HmpaisNacionalidade = CStr(mDset.Fields("paisNacionalidade").Value)
        End If

        If IsNull(mDset.Fields("NomeMae").Value) Then
            HmnomeMae = ""
        Else
            HmnomeMae = CStr(mDset.Fields("NomeMae").Value)
        End If

        If IsNull(mDset.Fields("nomePai").Value) Then
            HmnomePai = ""
        Else
            HmnomePai = CStr(mDset.Fields("nomePai").Value)
        End If

        If IsNull(mDset.Fields("nrCtps").Value) Then
            HmnrCtps = ""
        Else
            ' The document columns from nrCtps through categoriaCNH are all text. A row with no
            ' document data leaves every one of those fields as an empty string rather than 0.
            HmnrCtps = CStr(mDset.Fields("nrCtps").Value)
        End If

        If IsNull(mDset.Fields("serieCtps").Value) Then
            HmserieCtps = ""
        Else
            HmserieCtps = CStr(mDset.Fields("serieCtps").Value)
        End If

        If IsNull(mDset.Fields("ufCtps").Value) Then
            HmufCtps = ""
        Else
            HmufCtps = CStr(mDset.Fields("ufCtps").Value)
        End If

        If IsNull(mDset.Fields("nrRIC").Value) Then
            HmnrRIC = ""
        Else
            HmnrRIC = CStr(mDset.Fields("nrRIC").Value)
        End If

        If IsNull(mDset.Fields("orgaoEmissorRIC").Value) Then
            HmorgaoEmissorRIC = ""
        Else
            HmorgaoEmissorRIC = CStr(mDset.Fields("orgaoEmissorRIC").Value)
        End If

        If IsNull(mDset.Fields("dtExpedicaoRIC").Value) Then
            HmdtExpedicaoRIC = ""
        Else
            HmdtExpedicaoRIC = CStr(mDset.Fields("dtExpedicaoRIC").Value)
        End If

        If IsNull(mDset.Fields("nrRG").Value) Then
            HmnrRG = ""
        Else
            HmnrRG = CStr(mDset.Fields("nrRG").Value)
        End If

        If IsNull(mDset.Fields("orgaoEmissorRG").Value) Then
            HmorgaoEmissorRG = ""
        Else
            HmorgaoEmissorRG = CStr(mDset.Fields("orgaoEmissorRG").Value)
        End If

        If IsNull(mDset.Fields("dtExpedicaoRG").Value) Then
            HmdtExpedicaoRG = ""
        Else
            HmdtExpedicaoRG = CStr(mDset.Fields("dtExpedicaoRG").Value)
        End If

        If IsNull(mDset.Fields("nrRNE").Value) Then
            HmnrRNE = ""
        Else
            HmnrRNE = CStr(mDset.Fields("nrRNE").Value)
        End If

        If IsNull(mDset.Fields("orgaoEmissorRNE").Value) Then
            HmorgaoEmissorRNE = ""
        Else
            HmorgaoEmissorRNE = CStr(mDset.Fields("orgaoEmissorRNE").Value)
        End If

        If IsNull(mDset.Fields("dtExpedicaoRNE").Value) Then
            HmdtExpedicaoRNE = ""
        Else
            HmdtExpedicaoRNE = CStr(mDset.Fields("dtExpedicaoRNE").Value)
        End If

        If IsNull(mDset.Fields("nrOC").Value) Then
            HmnrOC = ""
        Else
            HmnrOC = CStr(mDset.Fields("nrOC").Value)
        End If

        If IsNull(mDset.Fields("orgaoEmissorOC").Value) Then
            HmorgaoEmissorOC = ""
        Else
            HmorgaoEmissorOC = CStr(mDset.Fields("orgaoEmissorOC").Value)
        End If

        If IsNull(mDset.Fields("dtExpedicaoOC").Value) Then
            HmdtExpedicaoOC = ""
        Else
            HmdtExpedicaoOC = CStr(mDset.Fields("dtExpedicaoOC").Value)
        End If

        If IsNull(mDset.Fields("dtValidadeOC").Value) Then
            HmdtValidadeOC = ""
        Else
            HmdtValidadeOC = CStr(mDset.Fields("dtValidadeOC").Value)
        End If

        If IsNull(mDset.Fields("nrCNH").Value) Then
            HmnrCNH = ""
        Else
            HmnrCNH = CStr(mDset.Fields("nrCNH").Value)
        End If

        If IsNull(mDset.Fields("dtExpedicaoCNH").Value) Then
            HmdtExpedicaoCNH = ""
        Else
            HmdtExpedicaoCNH = CStr(mDset.Fields("dtExpedicaoCNH").Value)
        End If

        If IsNull(mDset.Fields("ufCNH").Value) Then
            HmufCNH = ""
        Else
            HmufCNH = CStr(mDset.Fields("ufCNH").Value)
        End If

        If IsNull(mDset.Fields("dtValidadeCNH").Value) Then
            HmdtValidadeCNH = ""
        Else
            HmdtValidadeCNH = CStr(mDset.Fields("dtValidadeCNH").Value)
        End If

        If IsNull(mDset.Fields("dtPriHab").Value) Then
            HmdtPriHab = ""
        Else
            HmdtPriHab = CStr(mDset.Fields("dtPriHab").Value)
        End If

        If IsNull(mDset.Fields("categoriaCNH").Value) Then
            HmcategoriaCNH = ""
        Else
            HmcategoriaCNH = CStr(mDset.Fields("categoriaCNH").Value)
        End If

        If IsNull(mDset.Fields("tpLogradouroEndBR").Value) Then
            HmtpLogradouroEndBR = ""
        Else
            ' The EndBR and EndExt address groups are both copied whatever the row holds; columns
            ' of the unused group end as empty strings.
            HmtpLogradouroEndBR = CStr(mDset.Fields("tpLogradouroEndBR").Value)
        End If

        If IsNull(mDset.Fields("descLogradouroEndBR").Value) Then
            HmdescLogradouroEndBR = ""
        Else
            HmdescLogradouroEndBR = CStr(mDset.Fields("descLogradouroEndBR").Value)
        End If

        If IsNull(mDset.Fields("nrLogradouroEndBR").Value) Then
            HmnrLogradouroEndBR = ""
        Else
            HmnrLogradouroEndBR = CStr(mDset.Fields("nrLogradouroEndBR").Value)
        End If

        If IsNull(mDset.Fields("complementoEndBR").Value) Then
            HmcomplementoEndBR = ""
        Else
            HmcomplementoEndBR = CStr(mDset.Fields("complementoEndBR").Value)
        End If

        If IsNull(mDset.Fields("bairroEndBR").Value) Then
            HmbairroEndBR = ""
        Else
            HmbairroEndBR = CStr(mDset.Fields("bairroEndBR").Value)
        End If

        If IsNull(mDset.Fields("cepEndBR").Value) Then
            HmcepEndBR = ""
        Else
            HmcepEndBR = CStr(mDset.Fields("cepEndBR").Value)
        End If

        If IsNull(mDset.Fields("codMunicipioEndBR").Value) Then
            HmcodMunicipioEndBR = ""
        Else
            HmcodMunicipioEndBR = CStr(mDset.Fields("codMunicipioEndBR").Value)
        End If

        If IsNull(mDset.Fields("ufEndBR").Value) Then
            HmufEndBR = ""
        Else
            HmufEndBR = CStr(mDset.Fields("ufEndBR").Value)
        End If

        If IsNull(mDset.Fields("paisResidenciaEndExt").Value) Then
            HmpaisResidenciaEndExt = ""
        Else
            HmpaisResidenciaEndExt = CStr(mDset.Fields("paisResidenciaEndExt").Value)
        End If

        If IsNull(mDset.Fields("descLogradouroEndExt").Value) Then
            HmdescLogradouroEndExt = ""
        Else
            HmdescLogradouroEndExt = CStr(mDset.Fields("descLogradouroEndExt").Value)
        End If

        If IsNull(mDset.Fields("nrLogradouroEndExt").Value) Then
            HmnrLogradouroEndExt = ""
        Else
            HmnrLogradouroEndExt = CStr(mDset.Fields("nrLogradouroEndExt").Value)
        End If

        If IsNull(mDset.Fields("complementoEndExt").Value) Then
            HmcomplementoEndExt = ""
        Else
            HmcomplementoEndExt = CStr(mDset.Fields("complementoEndExt").Value)
        End If

        If IsNull(mDset.Fields("bairroEndExt").Value) Then
            HmbairroEndExt = ""
        Else
            HmbairroEndExt = CStr(mDset.Fields("bairroEndExt").Value)
        End If

        If IsNull(mDset.Fields("nomeCidadeEndExt").Value) Then
            HmnomeCidadeEndExt = ""
        Else
            HmnomeCidadeEndExt = CStr(mDset.Fields("nomeCidadeEndExt").Value)
        End If

        If IsNull(mDset.Fields("codPostalEndExt").Value) Then
            HmcodPostalEndExt = ""
        Else
            HmcodPostalEndExt = CStr(mDset.Fields("codPostalEndExt").Value)
        End If

        If IsNull(mDset.Fields("dtChegadaEstrang").Value) Then
            HmdtChegadaEstrang = ""
        Else
            HmdtChegadaEstrang = CStr(mDset.Fields("dtChegadaEstrang").Value)
        End If

        If IsNull(mDset.Fields("classTrabEstrang").Value) Then
            HmclassTrabEstrang = 0
        Else
            HmclassTrabEstrang = CShort(mDset.Fields("classTrabEstrang").Value)
        End If

        If IsNull(mDset.Fields("casadoBrEstrang").Value) Then
            HmcasadoBrEstrang = ""
        Else
            HmcasadoBrEstrang = CStr(mDset.Fields("casadoBrEstrang").Value)
        End If

        If IsNull(mDset.Fields("filhosBrEstrang").Value) Then
            HmfilhosBrEstrang = ""
        Else
            HmfilhosBrEstrang = CStr(mDset.Fields("filhosBrEstrang").Value)
        End If

        If IsNull(mDset.Fields("defMotoraInfoDefic").Value) Then
            HmdefMotoraInfoDefic = ""
        Else
            HmdefMotoraInfoDefic = CStr(mDset.Fields("defMotoraInfoDefic").Value)
        End If

        If IsNull(mDset.Fields("defVisualInfoDefic").Value) Then
            HmdefVisualInfoDefic = ""
        Else
            HmdefVisualInfoDefic = CStr(mDset.Fields("defVisualInfoDefic").Value)
        End If

        If IsNull(mDset.Fields("defAuditivaInfoDefic").Value) Then
            HmdefAuditivaInfoDefic = ""
        Else
            HmdefAuditivaInfoDefic = CStr(mDset.Fields("defAuditivaInfoDefic").Value)
        End If

        If IsNull(mDset.Fields("defMentalInfoDefic").Value) Then
            HmdefMentalInfoDefic = ""
        Else
            HmdefMentalInfoDefic = CStr(mDset.Fields("defMentalInfoDefic").Value)
        End If

        If IsNull(mDset.Fields("defIntelectualInfoDefic").Value) Then
            HmdefIntelectualInfoDefic = ""
        Else
            HmdefIntelectualInfoDefic = CStr(mDset.Fields("defIntelectualInfoDefic").Value)
        End If

        If IsNull(mDset.Fields("reabilitacaoInfoDefic").Value) Then
            HmreabilitacaoInfoDefic = ""
        Else
            HmreabilitacaoInfoDefic = CStr(mDset.Fields("reabilitacaoInfoDefic").Value)
        End If

        If IsNull(mDset.Fields("ObservacaoInfoDefic").Value) Then
            HmObservacaoInfoDefic = ""
        Else
            HmObservacaoInfoDefic = CStr(mDset.Fields("ObservacaoInfoDefic").Value)
        End If

        If IsNull(mDset.Fields("trabAposentado").Value) Then
            HmtrabAposentado = ""
        Else
            HmtrabAposentado = CStr(mDset.Fields("trabAposentado").Value)
        End If

        If IsNull(mDset.Fields("fonePrincipalContato").Value) Then
            HmfonePrincipalContato = ""
        Else
            HmfonePrincipalContato = CStr(mDset.Fields("fonePrincipalContato").Value)
        End If

        If IsNull(mDset.Fields("foneAlternativoContato").Value) Then
            HmfoneAlternativoContato = ""
        Else
            HmfoneAlternativoContato = CStr(mDset.Fields("foneAlternativoContato").Value)
        End If

        If IsNull(mDset.Fields("emaiPrincipalContato").Value) Then
            HmemaiPrincipalContato = ""
        Else
            HmemaiPrincipalContato = CStr(mDset.Fields("emaiPrincipalContato").Value)
        End If

        If IsNull(mDset.Fields("emaiAlternativoContato").Value) Then
            HmemaiAlternativoContato = ""
        Else
            HmemaiAlternativoContato = CStr(mDset.Fields("emaiAlternativoContato").Value)
        End If

        If IsNull(mDset.Fields("tpRegimeTrab").Value) Then
            HmtpRegimeTrab = 0
        Else
            HmtpRegimeTrab = CShort(mDset.Fields("tpRegimeTrab").Value)
        End If

        If IsNull(mDset.Fields("tpRegimePrev").Value) Then
            HmtpRegimePrev = 0
        Else
            HmtpRegimePrev = CShort(mDset.Fields("tpRegimePrev").Value)
        End If

        If IsNull(mDset.Fields("nrRecINfPrelim").Value) Then
            HmnrRecINfPrelim = ""
        Else
            HmnrRecINfPrelim = CStr(mDset.Fields("nrRecINfPrelim").Value)
        End If

        If IsNull(mDset.Fields("cadIni").Value) Then
            HmcadIni = ""
        Else
            HmcadIni = CStr(mDset.Fields("cadIni").Value)
        End If

        If IsNull(mDset.Fields("mtvAlter").Value) Then
            HmmtvAlter = 0
        Else
            ' mtvAlter is converted with CInt rather than CShort, so it accepts the full Integer
            ' range.
            HmmtvAlter = CInt(mDset.Fields("mtvAlter").Value)
        End If

        If IsNull(mDset.Fields("DtAdmissao").Value) Then
            HmdtAdmissao = ""
        Else
            HmdtAdmissao = CStr(mDset.Fields("DtAdmissao").Value)
        End If

        If IsNull(mDset.Fields("tpAdmissao").Value) Then
            HmtpAdmissao = 0
        Else
            HmtpAdmissao = CShort(mDset.Fields("tpAdmissao").Value)
        End If

        If IsNull(mDset.Fields("indAdmissao").Value) Then
            HmindAdmissao = 0
        Else
            HmindAdmissao = CShort(mDset.Fields("indAdmissao").Value)
        End If

        If IsNull(mDset.Fields("indPrimeiroEmprego").Value) Then
            HmindPrimeiroEmprego = ""
        Else
            HmindPrimeiroEmprego = CStr(mDset.Fields("indPrimeiroEmprego").Value)
        End If

        If IsNull(mDset.Fields("tpRegimeJor").Value) Then
            HmtpRegimeJor = 0
        Else
            HmtpRegimeJor = CShort(mDset.Fields("tpRegimeJor").Value)
        End If

        If IsNull(mDset.Fields("natAtividade").Value) Then
            HmnatAtividade = 0
        Else
            HmnatAtividade = CShort(mDset.Fields("natAtividade").Value)
        End If

        If IsNull(mDset.Fields("mesdataBase").Value) Then
            HmmesdataBase = 0
        Else
            HmmesdataBase = CShort(mDset.Fields("mesdataBase").Value)
        End If

        If IsNull(mDset.Fields("cnpjSindCategProf").Value) Then
            HmcnpjSindCategProf = ""
        Else
            HmcnpjSindCategProf = CStr(mDset.Fields("cnpjSindCategProf").Value)
        End If

        If IsNull(mDset.Fields("optanteFGTS").Value) Then
            HmoptanteFGTS = 0
        Else
            HmoptanteFGTS = CShort(mDset.Fields("optanteFGTS").Value)
        End If

        If IsNull(mDset.Fields("dtOpcaoFGTS").Value) Then
            HmdtOpcaoFGTS = ""
        Else
            HmdtOpcaoFGTS = CStr(mDset.Fields("dtOpcaoFGTS").Value)
        End If

        If IsNull(mDset.Fields("hipLeg").Value) Then
            HmhipLeg = 0
        Else
            HmhipLeg = CShort(mDset.Fields("hipLeg").Value)
        End If

        If IsNull(mDset.Fields("tpInscrAlocTemp").Value) Then
            HmtpInscrAlocTemp = 0
        Else
            HmtpInscrAlocTemp = CShort(mDset.Fields("tpInscrAlocTemp").Value)
        End If

        If IsNull(mDset.Fields("nrInscrAlocTemp").Value) Then
            HmnrInscrAlocTemp = ""
        Else
            HmnrInscrAlocTemp = CStr(mDset.Fields("nrInscrAlocTemp").Value)
        End If

        If IsNull(mDset.Fields("cpfTrabSubstituidoTemp").Value) Then
            HmcpfTrabSubstituidoTemp = ""
        Else
            HmcpfTrabSubstituidoTemp = CStr(mDset.Fields("cpfTrabSubstituidoTemp").Value)
        End If

        If IsNull(mDset.Fields("matricTrabSubstituidoTemp").Value) Then
            HmmatricTrabSubstituidoTemp = ""
        Else
            HmmatricTrabSubstituidoTemp = CStr(mDset.Fields("matricTrabSubstituidoTemp").Value)
        End If

        If IsNull(mDset.Fields("indProvimEstat").Value) Then
            HmindProvimEstat = 0
        Else
            HmindProvimEstat = CShort(mDset.Fields("indProvimEstat").Value)
        End If

        If IsNull(mDset.Fields("tpProvEstat").Value) Then
            HmtpProvEstat = 0
        Else
            HmtpProvEstat = CShort(mDset.Fields("tpProvEstat").Value)
        End If

        If IsNull(mDset.Fields("dtNomeacaoEstat").Value) Then
            HmdtNomeacaoEstat = ""
        Else
            HmdtNomeacaoEstat = CStr(mDset.Fields("dtNomeacaoEstat").Value)
        End If

        If IsNull(mDset.Fields("dtPosseEstat").Value) Then
            HmdtPosseEstat = ""
        Else
            HmdtPosseEstat = CStr(mDset.Fields("dtPosseEstat").Value)
        End If


        If IsNull(mDset.Fields("dtExercicioEstat").Value) Then
            HmdtExercicioEstat = ""
        Else
            HmdtExercicioEstat = CStr(mDset.Fields("dtExercicioEstat").Value)
        End If


        If IsNull(mDset.Fields("CodCargo").Value) Then
            HmCodCargo = ""
        Else
            HmCodCargo = CStr(mDset.Fields("CodCargo").Value)
        End If

        If IsNull(mDset.Fields("CodFuncao").Value) Then
            HmcodFuncao = ""
        Else
            HmcodFuncao = CStr(mDset.Fields("CodFuncao").Value)
        End If

        If IsNull(mDset.Fields("codCateg").Value) Then
            HmcodCateg = ""
        Else
            HmcodCateg = CStr(mDset.Fields("codCateg").Value)
        End If

        If IsNull(mDset.Fields("vlrSalFixo").Value) Then
            HmvlrSalFixo = 0
        Else
            ' Monetary columns go through oLib.CR_fFormataValor as text, and the result is
            ' converted with CDbl. If the returned text cannot be read as a number under the
            ' current culture, CDbl raises an error and control goes to Erro_Sub.
            HmvlrSalFixo = CDbl(oLib.CR_fFormataValor(CStr(mDset.Fields("vlrSalFixo").Value)))
        End If

        If IsNull(mDset.Fields("unidSalFixo").Value) Then
            HmunidSalFixo = 0
        Else
            HmunidSalFixo = CShort(mDset.Fields("unidSalFixo").Value)
        End If

        If IsNull(mDset.Fields("descSalVariavel").Value) Then
            HmdescSalVariavel = ""
        Else
            HmdescSalVariavel = CStr(mDset.Fields("descSalVariavel").Value)
        End If


        If IsNull(mDset.Fields("TpContrato").Value) Then
            HmtpContrato = 0
        Else
            HmtpContrato = CShort(mDset.Fields("TpContrato").Value)
        End If

        If IsNull(mDset.Fields("dtTermino").Value) Then
            HmdtTermino = ""
        Else
            HmdtTermino = CStr(mDset.Fields("dtTermino").Value)
        End If

        If IsNull(mDset.Fields("clauAsseg").Value) Then
            HmclauAsseg = ""
        Else
            HmclauAsseg = CStr(mDset.Fields("clauAsseg").Value)
        End If

        If IsNull(mDset.Fields("obsContrTrab0").Value) Then
            HmobsContrTrab0 = ""
        Else
            ' Twenty-one observation columns, obsContrTrab0 through obsContrTrab20, are copied one
            ' by one into fields with matching suffixes. A new column in this series needs its own
            ' block and its own field.
            HmobsContrTrab0 = CStr(mDset.Fields("obsContrTrab0").Value)
        End If

        If IsNull(mDset.Fields("obsContrTrab1").Value) Then
            HmobsContrTrab1 = ""
        Else
            HmobsContrTrab1 = CStr(mDset.Fields("obsContrTrab1").Value)
        End If

        If IsNull(mDset.Fields("obsContrTrab2").Value) Then
            HmobsContrTrab2 = ""
        Else
            HmobsContrTrab2 = CStr(mDset.Fields("obsContrTrab2").Value)
        End If

        If IsNull(mDset.Fields("obsContrTrab3").Value) Then
            HmobsContrTrab3 = ""
        Else
            HmobsContrTrab3 = CStr(mDset.Fields("obsContrTrab3").Value)
        End If

        If IsNull(mDset.Fields("obsContrTrab4").Value) Then
            HmobsContrTrab4 = ""
        Else
            HmobsContrTrab4 = CStr(mDset.Fields("obsContrTrab4").Value)
        End If

        If IsNull(mDset.Fields("obsContrTrab5").Value) Then
            HmobsContrTrab5 = ""
        Else
            HmobsContrTrab5 = CStr(mDset.Fields("obsContrTrab5").Value)
        End If

        If IsNull(mDset.Fields("obsContrTrab6").Value) Then
            HmobsContrTrab6 = ""
        Else
            HmobsContrTrab6 = CStr(mDset.Fields("obsContrTrab6").Value)
        End If

        If IsNull(mDset.Fields("obsContrTrab7").Value) Then
            HmobsContrTrab7 = ""
        Else
            HmobsContrTrab7 = CStr(mDset.Fields("obsContrTrab7").Value)
        End If

        If IsNull(mDset.Fields("obsContrTrab8").Value) Then
            HmobsContrTrab8 = ""
        Else
            HmobsContrTrab8 = CStr(mDset.Fields("obsContrTrab8").Value)
        End If

        If IsNull(mDset.Fields("obsContrTrab9").Value) Then
            HmobsContrTrab9 = ""
        Else
            HmobsContrTrab9 = CStr(mDset.Fields("obsContrTrab9").Value)
        End If

        If IsNull(mDset.Fields("obsContrTrab10").Value) Then
            HmobsContrTrab10 = ""
        Else
            HmobsContrTrab10 = CStr(mDset.Fields("obsContrTrab10").Value)
        End If

        If IsNull(mDset.Fields("obsContrTrab11").Value) Then
            HmobsContrTrab11 = ""
        Else
            HmobsContrTrab11 = CStr(mDset.Fields("obsContrTrab11").Value)
        End If

        If IsNull(mDset.Fields("obsContrTrab12").Value) Then
            HmobsContrTrab12 = ""
        Else
            HmobsContrTrab12 = CStr(mDset.Fields("obsContrTrab12").Value)
        End If

        If IsNull(mDset.Fields("obsContrTrab13").Value) Then
            HmobsContrTrab13 = ""
        Else
            HmobsContrTrab13 = CStr(mDset.Fields("obsContrTrab13").Value)
        End If

        If IsNull(mDset.Fields("obsContrTrab14").Value) Then
            HmobsContrTrab14 = ""
        Else
            HmobsContrTrab14 = CStr(mDset.Fields("obsContrTrab14").Value)
        End If

        If IsNull(mDset.Fields("obsContrTrab15").Value) Then
            HmobsContrTrab15 = ""
        Else
            HmobsContrTrab15 = CStr(mDset.Fields("obsContrTrab15").Value)
        End If

        If IsNull(mDset.Fields("obsContrTrab16").Value) Then
            HmobsContrTrab16 = ""
        Else
            HmobsContrTrab16 = CStr(mDset.Fields("obsContrTrab16").Value)
        End If

        If IsNull(mDset.Fields("obsContrTrab17").Value) Then
            HmobsContrTrab17 = ""
        Else
            HmobsContrTrab17 = CStr(mDset.Fields("obsContrTrab17").Value)
        End If

        If IsNull(mDset.Fields("obsContrTrab18").Value) Then
            HmobsContrTrab18 = ""
        Else
            HmobsContrTrab18 = CStr(mDset.Fields("obsContrTrab18").Value)
        End If

        If IsNull(mDset.Fields("obsContrTrab19").Value) Then
            HmobsContrTrab19 = ""
        Else
            HmobsContrTrab19 = CStr(mDset.Fields("obsContrTrab19").Value)
        End If

        If IsNull(mDset.Fields("obsContrTrab20").Value) Then
            HmobsContrTrab20 = ""
        Else
            HmobsContrTrab20 = CStr(mDset.Fields("obsContrTrab20").Value)
        End If

        If IsNull(mDset.Fields("tpInscricaoLocTrab").Value) Then
            HmtpInscricaoLocTrab = 0
        Else
            HmtpInscricaoLocTrab = CShort(mDset.Fields("tpInscricaoLocTrab").Value)
        End If

        If IsNull(mDset.Fields("nrInscricaoLocTrab").Value) Then
            HmnrInscricaoLocTrab = ""
        Else
            HmnrInscricaoLocTrab = CStr(mDset.Fields("nrInscricaoLocTrab").Value)
        End If

        If IsNull(mDset.Fields("tpLogradLocTrabDom").Value) Then
            HmtpLogradLocTrabDom = ""
        Else
            HmtpLogradLocTrabDom = CStr(mDset.Fields("tpLogradLocTrabDom").Value)
        End If

        If IsNull(mDset.Fields("dscLogradLocTrabDom").Value) Then
            HmdscLogradLocTrabDom = ""
        Else
            HmdscLogradLocTrabDom = CStr(mDset.Fields("dscLogradLocTrabDom").Value)
        End If

        If IsNull(mDset.Fields("nrLogradLocTrabDom").Value) Then
            HmnrLogradLocTrabDom = ""
        Else
            HmnrLogradLocTrabDom = CStr(mDset.Fields("nrLogradLocTrabDom").Value)
        End If

        If IsNull(mDset.Fields("complementoLocTrabDom").Value) Then
            HmcomplementoLocTrabDom = ""
        Else
            HmcomplementoLocTrabDom = CStr(mDset.Fields("complementoLocTrabDom").Value)
        End If

        If IsNull(mDset.Fields("bairroLocTrabDom").Value) Then
            HmbairroLocTrabDom = ""
        Else
            HmbairroLocTrabDom = CStr(mDset.Fields("bairroLocTrabDom").Value)
        End If

        If IsNull(mDset.Fields("cepLocTrabDom").Value) Then
            HmcepLocTrabDom = ""
        Else
            HmcepLocTrabDom = CStr(mDset.Fields("cepLocTrabDom").Value)
        End If

        If IsNull(mDset.Fields("codMunicLocTrabDom").Value) Then
            HmcodMunicLocTrabDom = ""
        Else
            HmcodMunicLocTrabDom = CStr(mDset.Fields("codMunicLocTrabDom").Value)
        End If

        If IsNull(mDset.Fields("ufLocTrabDom").Value) Then
            HmufLocTrabDom = ""
        Else
            HmufLocTrabDom = CStr(mDset.Fields("ufLocTrabDom").Value)
        End If

        If IsNull(mDset.Fields("cpfSubstituidoDom").Value) Then
            HmcpfSubstituidoDom = ""
        Else
            HmcpfSubstituidoDom = CStr(mDset.Fields("cpfSubstituidoDom").Value)
        End If

        If IsNull(mDset.Fields("matricAntDom").Value) Then
            HmmatricAntDom = ""
        Else
            HmmatricAntDom = CStr(mDset.Fields("matricAntDom").Value)
        End If

        If IsNull(mDset.Fields("dtTransfDom").Value) Then
            HmdtTransfDom = ""
        Else
            HmdtTransfDom = CStr(mDset.Fields("dtTransfDom").Value)
        End If

        If IsNull(mDset.Fields("qtdHorasTF").Value) Then
            HmqtdHorasTF = 0
        Else
            ' qtdHorasTF is converted straight with CDbl, without the CR_fFormataValor step used
            ' for the monetary columns, so a fractional value keeps its decimals.
            HmqtdHorasTF = CDbl(mDset.Fields("qtdHorasTF").Value)
        End If

        If IsNull(mDset.Fields("tpJornadaTF").Value) Then
            HmtpJornadaTF = 0
        Else
            HmtpJornadaTF = CShort(mDset.Fields("tpJornadaTF").Value)
        End If

        If IsNull(mDset.Fields("dscTpJornadaTF").Value) Then
            HmdscTpJornadaTF = ""
        Else
            HmdscTpJornadaTF = CStr(mDset.Fields("dscTpJornadaTF").Value)
        End If

        If IsNull(mDset.Fields("codJornadaSegTFix").Value) Then
            HmcodJornadaSegTFix = ""
        Else
            ' The codJornada columns, one for each of the seven day names plus DiaVar, are copied
            ' as text; a null gives an empty string for that day only.
            HmcodJornadaSegTFix = CStr(mDset.Fields("codJornadaSegTFix").Value)
        End If

        If IsNull(mDset.Fields("codJornadaTerTFix").Value) Then
            HmcodJornadaTerTFix = ""
        Else
            HmcodJornadaTerTFix = CStr(mDset.Fields("codJornadaTerTFix").Value)
        End If

        If IsNull(mDset.Fields("codJornadaQuaTFix").Value) Then
            HmcodJornadaQuaTFix = ""
        Else
            HmcodJornadaQuaTFix = CStr(mDset.Fields("codJornadaQuaTFix").Value)
        End If

        If IsNull(mDset.Fields("codJornadaQuiTFix").Value) Then
            HmcodJornadaQuiTFix = ""
        Else
            HmcodJornadaQuiTFix = CStr(mDset.Fields("codJornadaQuiTFix").Value)
        End If

        If IsNull(mDset.Fields("codJornadaSexTFix").Value) Then
            HmcodJornadaSexTFix = ""
        Else
            HmcodJornadaSexTFix = CStr(mDset.Fields("codJornadaSexTFix").Value)
        End If

        If IsNull(mDset.Fields("codJornadaSabTFix").Value) Then
            HmcodJornadaSabTFix = ""
        Else
            HmcodJornadaSabTFix = CStr(mDset.Fields("codJornadaSabTFix").Value)
        End If

        If IsNull(mDset.Fields("codJornadaDomTFix").Value) Then
            HmcodJornadaDomTFix = ""
        Else
            HmcodJornadaDomTFix = CStr(mDset.Fields("codJornadaDomTFix").Value)
        End If

        If IsNull(mDset.Fields("codJornadaDiaVarTFix").Value) Then
            HmcodJornadaDiaVarTFix = ""
        Else
            HmcodJornadaDiaVarTFix = CStr(mDset.Fields("codJornadaDiaVarTFix").Value)
        End If

        If IsNull(mDset.Fields("cnpjSindTrabalhador").Value) Then
            HmcnpjSindTrabalhador = ""
        Else
            HmcnpjSindTrabalhador = CStr(mDset.Fields("cnpjSindTrabalhador").Value)
        End If



        If IsNull(mDset.Fields("nrProcJudAlvJud").Value) Then
            HmnrProcJudAlvJud = ""
        Else
            HmnrProcJudAlvJud = CStr(mDset.Fields("nrProcJudAlvJud").Value)
        End If

        If IsNull(mDset.Fields("cnpjEmpregadorAnterior").Value) Then
            HmcnpjEmpregadorAnterior = ""
        Else
            HmcnpjEmpregadorAnterior = CStr(mDset.Fields("cnpjEmpregadorAnterior").Value)
        End If

        If IsNull(mDset.Fields("dtInicioVinculoEmprAnterior").Value) Then
            HmdtInicioVinculoEmprAnterior = ""
        Else
            HmdtInicioVinculoEmprAnterior = CStr(mDset.Fields("dtInicioVinculoEmprAnterior").Value)
        End If

        If IsNull(mDset.Fields("matriculaEmpregadorAnterior").Value) Then
            HmmatriculaEmpregadorAnterior = ""
        Else
            HmmatriculaEmpregadorAnterior = CStr(mDset.Fields("matriculaEmpregadorAnterior").Value)
        End If

        If IsNull(mDset.Fields("observacaoEmprAnterior").Value) Then
            HmobservacaoEmprAnterior = ""
        Else
            HmobservacaoEmprAnterior = CStr(mDset.Fields("observacaoEmprAnterior").Value)
        End If

        If IsNull(mDset.Fields("codCategOrigemTSVDS").Value) Then
            HmcodCategOrigemTSVDS = ""
        Else
            HmcodCategOrigemTSVDS = CStr(mDset.Fields("codCategOrigemTSVDS").Value)
        End If

        If IsNull(mDset.Fields("cnpjOrigemTSVDS").Value) Then
            HmcnpjOrigemTSVDS = ""
        Else
            HmcnpjOrigemTSVDS = CStr(mDset.Fields("cnpjOrigemTSVDS").Value)
        End If

        If IsNull(mDset.Fields("dtAdmissaoOrigemTSVDS").Value) Then
            HmdtAdmissaoOrigemTSVDS = ""
        Else
            HmdtAdmissaoOrigemTSVDS = CStr(mDset.Fields("dtAdmissaoOrigemTSVDS").Value)
        End If

        If IsNull(mDset.Fields("matricOrigemTSVDS").Value) Then
            HmmatricOrigemTSVDS = ""
        Else
            HmmatricOrigemTSVDS = CStr(mDset.Fields("matricOrigemTSVDS").Value)
        End If

        If IsNull(mDset.Fields("categOrigemCedente").Value) Then
            HmcategOrigemCedente = ""
        Else
            HmcategOrigemCedente = CStr(mDset.Fields("categOrigemCedente").Value)
        End If

        If IsNull(mDset.Fields("cnpjCedente").Value) Then
            HmcnpjCedente = ""
        Else
            HmcnpjCedente = CStr(mDset.Fields("cnpjCedente").Value)
        End If

        If IsNull(mDset.Fields("matriculaCedente").Value) Then
            HmmatriculaCedente = ""
        Else
            HmmatriculaCedente = CStr(mDset.Fields("matriculaCedente").Value)
        End If

        If IsNull(mDset.Fields("dtAdmissaoCedente").Value) Then
            HmdtAdmissaoCedente = ""
        Else
            HmdtAdmissaoCedente = CStr(mDset.Fields("dtAdmissaoCedente").Value)
        End If

        If IsNull(mDset.Fields("infoOnusCedente").Value) Then
            HminfoOnusCedente = 0
        Else
            HminfoOnusCedente = CShort(mDset.Fields("infoOnusCedente").Value)
        End If

        If IsNull(mDset.Fields("tpRegTrabCedente").Value) Then
            HmtpRegTrabCedente = 0
        Else
            HmtpRegTrabCedente = CShort(mDset.Fields("tpRegTrabCedente").Value)
        End If

        If IsNull(mDset.Fields("tpRegPrevCedente").Value) Then
            HmtpRegPrevCedente = 0
        Else
            HmtpRegPrevCedente = CShort(mDset.Fields("tpRegPrevCedente").Value)
        End If

        If IsNull(mDset.Fields("natEstagioTSVES").Value) Then
            HmnatEstagioTSVES = ""
        Else
            HmnatEstagioTSVES = CStr(mDset.Fields("natEstagioTSVES").Value)
        End If

        If IsNull(mDset.Fields("nivEstagioTSVES").Value) Then
            HmnivEstagioTSVES = ""
        Else
            HmnivEstagioTSVES = CStr(mDset.Fields("nivEstagioTSVES").Value)
        End If

        If IsNull(mDset.Fields("areaAtuacaoTSVES").Value) Then
            HmareaAtuacaoTSVES = ""
        Else
            HmareaAtuacaoTSVES = CStr(mDset.Fields("areaAtuacaoTSVES").Value)
        End If

        If IsNull(mDset.Fields("nrApoliceTSVES").Value) Then
            HmnrApoliceTSVES = ""
        Else
            HmnrApoliceTSVES = CStr(mDset.Fields("nrApoliceTSVES").Value)
        End If

        If IsNull(mDset.Fields("vlrBolsaTSVES").Value) Then
            HmvlrBolsaTSVES = 0
        Else
            ' Same conversion as vlrSalFixo: text through oLib.CR_fFormataValor, then CDbl, with
            ' the same error path if the result is not numeric.
            HmvlrBolsaTSVES = CDbl(oLib.CR_fFormataValor(CStr(mDset.Fields("vlrBolsaTSVES").Value)))
        End If

        If IsNull(mDset.Fields("dtPrevistoTerminoTSVES").Value) Then
            HmdtPrevistoTerminoTSVES = ""
        Else
            HmdtPrevistoTerminoTSVES = CStr(mDset.Fields("dtPrevistoTerminoTSVES").Value)
        End If

        If IsNull(mDset.Fields("cnpjInstEnsinoTSVES").Value) Then
            HmcnpjInstEnsinoTSVES = ""
        Else
            HmcnpjInstEnsinoTSVES = CStr(mDset.Fields("cnpjInstEnsinoTSVES").Value)
        End If

        If IsNull(mDset.Fields("nomeRazaoInstEnsTSVES").Value) Then
            HmnomeRazaoInstEnsTSVES = ""
        Else
            HmnomeRazaoInstEnsTSVES = CStr(mDset.Fields("nomeRazaoInstEnsTSVES").Value)
        End If

        If IsNull(mDset.Fields("descLogradouroInstEnsTSVES").Value) Then
            HmdescLogradouroInstEnsTSVES = ""
        Else
            HmdescLogradouroInstEnsTSVES = CStr(mDset.Fields("descLogradouroInstEnsTSVES").Value)
        End If

        If IsNull(mDset.Fields("nrLogradouroInstEnsTSVES").Value) Then
            HmnrLogradouroInstEnsTSVES = ""
        Else
            HmnrLogradouroInstEnsTSVES = CStr(mDset.Fields("nrLogradouroInstEnsTSVES").Value)
        End If

        If IsNull(mDset.Fields("bairroInstEnsTSVES").Value) Then
            HmbairroInstEnsTSVES = ""
        Else
            HmbairroInstEnsTSVES = CStr(mDset.Fields("bairroInstEnsTSVES").Value)
        End If

        If IsNull(mDset.Fields("cepInstEnsTSVES").Value) Then
            HmcepInstEnsTSVES = ""
        Else
            HmcepInstEnsTSVES = CStr(mDset.Fields("cepInstEnsTSVES").Value)
        End If

        If IsNull(mDset.Fields("codMunicipioInstEnsTSVES").Value) Then
            HmcodMunicipioInstEnsTSVES = ""
        Else
            HmcodMunicipioInstEnsTSVES = CStr(mDset.Fields("codMunicipioInstEnsTSVES").Value)
        End If

        If IsNull(mDset.Fields("ufInstEnsTSVES").Value) Then
            HmufInstEnsTSVES = ""
        Else
            HmufInstEnsTSVES = CStr(mDset.Fields("ufInstEnsTSVES").Value)
        End If

        If IsNull(mDset.Fields("cnpjAgIntTSVES").Value) Then
            HmcnpjAgIntTSVES = ""
        Else
            HmcnpjAgIntTSVES = CStr(mDset.Fields("cnpjAgIntTSVES").Value)
        End If

        If IsNull(mDset.Fields("nomeRazaoAgIntTSVES").Value) Then
            HmnomeRazaoAgIntTSVES = ""
        Else
            HmnomeRazaoAgIntTSVES = CStr(mDset.Fields("nomeRazaoAgIntTSVES").Value)
        End If

        If IsNull(mDset.Fields("descLogradouroAgIntTSVES").Value) Then
            HmdescLogradouroAgIntTSVES = ""
        Else
            HmdescLogradouroAgIntTSVES = CStr(mDset.Fields("descLogradouroAgIntTSVES").Value)
        End If

        If IsNull(mDset.Fields("nrLogradouroAgIntTSVES").Value) Then
            HmnrLogradouroAgIntTSVES = ""
        Else
            HmnrLogradouroAgIntTSVES = CStr(mDset.Fields("nrLogradouroAgIntTSVES").Value)
        End If


        If IsNull(mDset.Fields("bairroAgIntTSVES").Value) Then
            HmbairroAgIntTSVES = ""
        Else
            HmbairroAgIntTSVES = CStr(mDset.Fields("bairroAgIntTSVES").Value)
        End If


        If IsNull(mDset.Fields("cepAgIntTSVES").Value) Then
            HmcepAgIntTSVES = ""
        Else
            HmcepAgIntTSVES = CStr(mDset.Fields("cepAgIntTSVES").Value)
        End If

        If IsNull(mDset.Fields("codMunicipioAgIntTSVES").Value) Then
            HmcodMunicipioAgIntTSVES = ""
        Else
            HmcodMunicipioAgIntTSVES = CStr(mDset.Fields("codMunicipioAgIntTSVES").Value)
        End If

        If IsNull(mDset.Fields("ufAgIntTSVES").Value) Then
            HmufAgIntTSVES = ""
        Else
            HmufAgIntTSVES = CStr(mDset.Fields("ufAgIntTSVES").Value)
        End If

        If IsNull(mDset.Fields("cpfCoordenadorTSVES").Value) Then
            HmcpfCoordenadorTSVES = ""
        Else
            HmcpfCoordenadorTSVES = CStr(mDset.Fields("cpfCoordenadorTSVES").Value)
        End If

        If IsNull(mDset.Fields("nomeCoordenadorTSVES").Value) Then
            HmnomeCoordenadorTSVES = ""
        Else
            HmnomeCoordenadorTSVES = CStr(mDset.Fields("nomeCoordenadorTSVES").Value)
        End If

        If IsNull(mDset.Fields("dtIniAfast").Value) Then
            HmdtIniAfast = ""
        Else
            HmdtIniAfast = CStr(mDset.Fields("dtIniAfast").Value)
        End If

        If IsNull(mDset.Fields("dtDeslig").Value) Then
            HmdtDeslig = ""
        Else
            HmdtDeslig = CStr(mDset.Fields("dtDeslig").Value)
        End If

        If IsNull(mDset.Fields("nomeSoc").Value) Then
            HmnmSoc = ""
        Else
            ' The column is named nomeSoc while the field is HmnmSoc, so a search for either name
            ' alone will not find the other.
            HmnmSoc = CStr(mDset.Fields("nomeSoc").Value)
        End If

        If IsNull(mDset.Fields("infoCota").Value) Then
            HminfoCota = ""
        Else
            HminfoCota = CStr(mDset.Fields("infoCota").Value)
        End If

        If IsNull(mDset.Fields("justContr1").Value) Then
            HmjustContr = ""
        Else
            ' Only justContr1 is tested for null. When it is present, justContr1 to justContr4 are
            ' joined in that order into one string, so parts AB, CD, EF and GH give ABCDEFGH.
            HmjustContr = CStr(mDset.Fields("justContr1").Value & "" & mDset.Fields("justContr2").Value & "" & mDset.Fields("justContr3").Value & "" & mDset.Fields("justContr4").Value)
        End If

        If IsNull(mDset.Fields("nrInscrTomaServ").Value) Then
            HmnrInscrTomaServ = ""
        Else
            HmnrInscrTomaServ = CStr(mDset.Fields("nrInscrTomaServ").Value)
        End If

        If IsNull(mDset.Fields("nrInscrAprend").Value) Then
            HmnrInscrAprend = ""
        Else
            HmnrInscrAprend = CStr(mDset.Fields("nrInscrAprend").Value)
        End If

        If IsNull(mDset.Fields("nrProcJud").Value) Then
            HmnrProcJud = ""
        Else
            HmnrProcJud = CStr(mDset.Fields("nrProcJud").Value)
        End If

        If IsNull(mDset.Fields("nrProcJud").Value) Then
            HmnrProcJud = ""
        Else
            HmnrProcJud = CStr(mDset.Fields("nrProcJud").Value)
        End If

        If IsNull(mDset.Fields("codCarreira").Value) Then
            HmcodCarreira = ""
        Else
            HmcodCarreira = CStr(mDset.Fields("codCarreira").Value)
        End If

        If IsNull(mDset.Fields("tmpParc").Value) Then
            HmtmpParc = ""
        Else
            HmtmpParc = CStr(mDset.Fields("tmpParc").Value)
        End If

        If IsNull(mDset.Fields("dtIngrCarr").Value) Then
            HmdtIngrCarr = ""
        Else
            HmdtIngrCarr = CStr(mDset.Fields("dtIngrCarr").Value)
        End If

        If IsNull(mDset.Fields("tpInclContr").Value) Then
            HmtpInclContr = 0
        Else
            HmtpInclContr = CShort(mDset.Fields("tpInclContr").Value)
        End If

        If IsNull(mDset.Fields("tpInscrTomaServ").Value) Then
            HmtpInscrTomaServ = 0
        Else
            HmtpInscrTomaServ = CShort(mDset.Fields("tpInscrTomaServ").Value)
        End If

        If IsNull(mDset.Fields("tpInscrAprend").Value) Then
            HmtpInscrAprend = 0
        Else
            HmtpInscrAprend = CShort(mDset.Fields("tpInscrAprend").Value)
        End If

        If IsNull(mDset.Fields("tpPlanRP").Value) Then
            HmtpPlanRP = 0
        Else
            ' tpPlanRP is the last column copied. Reaching this point means every column named
            ' above exists in the result, since a missing one would have raised an error.
            HmtpPlanRP = CShort(mDset.Fields("tpPlanRP").Value)
        End If

        ' Leaves before the handler, so a successful load keeps mRetorno 0 instead of falling into
        ' Erro_Sub and being set to 2.
        Exit Sub

Erro_Sub:
        'Erro no ADO
        oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Método: MontaSetAnt", 0)
        ' Any runtime error above is reported with its number and description and ends with
        ' mRetorno 2. mDset may then be open, closed or the recordset created earlier; the next
        ' call handles each case at the open-state test.
        mRetorno = 2
        Exit Sub

    End Sub

    ''' <summary>
    ''' Appends one adVarChar input parameter with the given name and text to pCmd. Every value
    ''' sBuscaHistorico binds goes through here, so parameter order on the command follows the order
    ''' of calls.
    ''' </summary>
    Private Sub sAdicionaParametroTexto(pCmd As Command, pNome As String, pValor As String)
        ' Nothing is replaced by an empty string before the size and value are taken, so a missing
        ' caller value still binds and is compared as an empty key.
        Dim sValor As String = If(pValor Is Nothing, "", pValor)
        ' The declared size is the text length but never below 1, because ADO rejects a
        ' variable-length parameter declared with size 0. An empty value is sent with size 1,
        ' while ABC123_2 is sent with size 8.
        pCmd.Parameters.Append(pCmd.CreateParameter(pNome, DataTypeEnum.adVarChar, ParameterDirectionEnum.adParamInput, Math.Max(1, Len(sValor)), sValor))
    End Sub

End Class
