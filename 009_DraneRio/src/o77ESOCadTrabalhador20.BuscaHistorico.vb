' Looks up the most recent exported worker registration row for one company, branch,
' identification key and event, and copies every column into the class's Hm fields. The single
' method first checks the shared connection mCnx and the database type mTipoBanco. It then
' replaces the shared recordset mDset and clears the Hm fields through sLimpaHistorico. Next it
' builds the query in CR77Lib's notation, has CR_Traduz produce the real SQL, and runs it through
' an ADO Command with two positional parameters. It reads only the first returned row. Callers
' read the outcome from mRetorno and, only when it is 0, read the Hm fields.
Imports VBLibrary.VB6VariantMethods

Partial Friend Class o77ESOCadTrabalhador20
    Implements IDisposable

    ''' <summary>
    ''' Loads the newest exported ESO_CAD_TRABALHADOR row for a company, branch, identification key
    ''' and event family into the Hm fields. The outcome is left in mRetorno: 0 when a row was
    ''' loaded, 1 when nothing matched, 2 on any error.
    ''' </summary>
    Public Sub sBuscaHistorico(ByVal pCodEmpresa As String, ByVal pNroFilial As Short, ByVal pchvIdentificacao As String, ByVal pEvento As String)

        ' Any runtime error below jumps to Rotina_Erro, including a column name that the SELECT *
        ' result lacks. Fields copied before the failing line keep their new values, so callers
        ' must check mRetorno before using them.
        On Error GoTo Rotina_Erro

        ' Holds query text in CR77Lib's marker notation, not runnable SQL. It is never sent to the
        ' database directly; only the CR_SQLGerado text that CR_Traduz derives from it is
        ' executed.
        Dim vSQLComando As String
        ' The command object is created only on the path where translation succeeds, so on the two
        ' precondition exits and on a translation failure it is never assigned.
        Dim vCmd As ADODB.Command
        vSQLComando = ""

        ' Both precondition checks exit before sLimpaHistorico runs, so on these failures the Hm
        ' fields are not touched by this call.
        If mCnx Is Nothing Then
            ' All four error reports in this method pass the same context text, "Método:
            ' MontaSetAnt". The step that failed is told apart by the code: 1002 here, 1020 for
            ' the database type, 1019 for translation, or the runtime error number in the handler.
            Call CR77Lib.oErr.CR_ExibeErros(1002, "", 16, "Método: MontaSetAnt", 1)
            ' Setting 2 before leaving means a caller sees the failure even though the On Error
            ' handler is never reached on this path.
            mRetorno = 2
            Exit Sub
        End If

        ' A database type of -1 stops the call before any query text is built or translated.
        If mTipoBanco = -1 Then
            Call CR77Lib.oErr.CR_ExibeErros(1020, "", 16, "Método: MontaSetAnt", 1)
            mRetorno = 2
            Exit Sub
        End If

        ' Any recordset left in mDset by an earlier call is passed to FechaRecordset before the
        ' reference is dropped, so a reused instance does not carry an old result into this
        ' lookup.
        FechaRecordset(mDset)
        mDset = Nothing
        ' This fresh, unopened Recordset is what mDset holds if translation fails or Execute
        ' raises an error. Callers therefore find a Recordset object there after mRetorno 2, not
        ' Nothing. On success it is replaced by the one that Execute returns.
        mDset = New ADODB.Recordset
        ' This runs before the query. So when no row matches, or when the SQL text cannot be
        ' translated, the fields hold what sLimpaHistorico leaves in them, not values read by this
        ' call.
        sLimpaHistorico()

        ' All columns are fetched because the copy below reads well over a hundred of them by
        ' name.
        vSQLComando = "SELECT * FROM ESO_CAD_TRABALHADOR"

        ' As a worked example, take pNroFilial 3 and pEvento "S-2206". The finished text reads
        ' "SELECT * FROM ESO_CAD_TRABALHADOR WHERE  CodEmpresa = ? AND NroFilial = %3 AND
        ' chvIdentificacao = ? AND Exportado = $[S] AND (Evento = $[S-2206] OR Evento = $[S-2100]
        ' OR Evento = $[S-2200]) Order By DataGeracao DESC, HoraGeracao DESC".
        vSQLComando = vSQLComando & " WHERE "
        ' This is the first "?" placeholder, and the first parameter appended to the command must
        ' fill it. Adding another "?" condition before this line would shift every binding.
        vSQLComando = vSQLComando & " CodEmpresa = ?"
        ' The branch number is a Short and is written straight into the text, while the two string
        ' keys go through "?" parameters. The "%" and "$[...]" markers are the notation passed to
        ' CR_Traduz, and the SQL that actually runs is its CR_SQLGerado output.
        vSQLComando = vSQLComando & " AND NroFilial = %" & pNroFilial
        ' This is the second placeholder. Any new parameterised condition has to be appended to
        ' vCmd.Parameters in the same position it takes in this text.
        vSQLComando = vSQLComando & " AND chvIdentificacao = ?"
        ' Only rows flagged as exported count as history, so rows still waiting to be sent are
        ' never returned.
        vSQLComando = vSQLComando & " AND Exportado = $[S]"
        ' The filter takes the event being filed plus the earlier events whose data it carries on.
        ' S-2205 also accepts S-2100, S-2200 and S-2300. S-2206 accepts S-2100 and S-2200. S-2305
        ' accepts S-2300. Any other pEvento adds no event filter, so the latest exported row of
        ' any event is returned.
        If pEvento = "S-2205" Then
            ' Because all four events share one ORDER BY, the newest row among them wins
            ' regardless of event. For example, an exported S-2200 generated after the last
            ' exported S-2205 is the row loaded for an S-2205 request, and HmEvento then reads
            ' S-2200.
            vSQLComando = vSQLComando & " AND (Evento = $[S-2205] OR Evento = $[S-2100] OR Evento = $[S-2200] OR Evento = $[S-2300])"
        ElseIf pEvento = "S-2206" Then
            ' S-2300 rows are not accepted for S-2206, so a key whose only exported history is
            ' S-2300 gives mRetorno 1 here, while the same key finds that row under S-2205.
            vSQLComando = vSQLComando & " AND (Evento = $[S-2206] OR Evento = $[S-2100] OR Evento = $[S-2200])"
        ElseIf pEvento = "S-2305" Then
            ' S-2100 and S-2200 rows are not accepted here, so an S-2305 lookup only sees the
            ' S-2305 and S-2300 family.
            vSQLComando = vSQLComando & " AND (Evento = $[S-2305] OR Evento = $[S-2300])"
        End If
        ' Only the first row is read below, so this descending order is what makes the method load
        ' the latest generation. HoraGeracao breaks ties between rows with the same DataGeracao.
        vSQLComando = vSQLComando & " Order By DataGeracao DESC, HoraGeracao DESC"

        ' The error text, the generated SQL and the translation result are all read from the same
        ' CR77Lib.oSQL object right after CR_Traduz. The command therefore carries the text
        ' produced by this very translation.
        With CR77Lib.oSQL
            ' When translation fails, the message shows both the error text and the generated SQL,
            ' and no command is run.
            If Not .CR_Traduz(vSQLComando, False) Then
                ' The message joins CR_MsgErro and CR_SQLGerado with a line break, so whoever
                ' reads it gets both the reason and the text that failed.
                Call CR77Lib.oErr.CR_ExibeErros(1019, (.CR_MsgErro & vbCrLf & .CR_SQLGerado), 16, "Método: MontaSetAnt", 0)
                ' On this exit the Hm fields have already been cleared and mDset is the unopened
                ' recordset created above, so nothing from a previous lookup remains visible.
                mRetorno = 2
                ' Leaving here skips Execute, so no database round trip happens when translation
                ' fails.
                Exit Sub
            Else
                ' The command runs on mCnx as plain text, and its result replaces the recordset
                ' created above.
                vCmd = New ADODB.Command
                ' The command runs on the connection checked at the top of the method, so it reads
                ' whatever database mCnx points to at call time.
                vCmd.ActiveConnection = mCnx
                ' The executed text is the translated output, not vSQLComando, so the "%" and
                ' "$[...]" markers never reach the database. Only the two "?" placeholders survive
                ' to be bound.
                vCmd.CommandText = .CR_SQLGerado
                ' adCmdText makes ADO treat CommandText as an SQL statement rather than a table or
                ' stored procedure name.
                vCmd.CommandType = ADODB.CommandTypeEnum.adCmdText
                ' ADO binds "?" markers by position, not by name, so this parameter must stay
                ' appended before chvIdentificacao to match the order in the WHERE text. The size
                ' is kept at 1 or more and a Nothing argument is sent as an empty string. For
                ' example, "ABC" gives size 3, while "" or Nothing gives size 1.
                vCmd.Parameters.Append(vCmd.CreateParameter("CodEmpresa", ADODB.DataTypeEnum.adVarChar, ADODB.ParameterDirectionEnum.adParamInput, Math.Max(1, Len(pCodEmpresa)), If(pCodEmpresa, "")))
                ' This is the second "?" in the WHERE text, so it is appended second. It uses the
                ' same sizing rule as CodEmpresa.
                vCmd.Parameters.Append(vCmd.CreateParameter("chvIdentificacao", ADODB.DataTypeEnum.adVarChar, ADODB.ParameterDirectionEnum.adParamInput, Math.Max(1, Len(pchvIdentificacao)), If(pchvIdentificacao, "")))
                ' The recordset returned by Execute replaces the one created earlier. Any failure
                ' raised here, such as SQL the database rejects, jumps to Rotina_Erro with mDset
                ' still holding that earlier, unopened recordset. Only the current row is read
                ' afterwards, so no cursor movement is needed.
                mDset = vCmd.Execute()
            End If
        End With

        ' This is set before the EOF test, so the only outcomes are 0 (row loaded), 1 (no matching
        ' exported row) and 2 (error).
        mRetorno = 0

        ' A freshly executed recordset positioned at EOF has no rows. It means nothing matched the
        ' company, branch, key, exported flag and event filter.
        If mDset.EOF Then
            ' This overrides the 0 assigned just above, so an empty result reports 1 without
            ' passing through the copy block.
            mRetorno = 1
            ' Closing here means a no-match call leaves mDset closed. The Hm fields keep the
            ' values sLimpaHistorico gave them, not any remnants of an earlier row.
            mDset.Close()
            ' The copy block is skipped entirely, so no field lookup by name runs when the result
            ' is empty.
            Exit Sub
        End If

        ' Every column below follows one rule. A null value becomes "" for text fields or 0 for
        ' numeric ones; otherwise the value is assigned with VB's implicit conversion to the
        ' target field. Each name read must exist in ESO_CAD_TRABALHADOR.
        If IsNull6(mDset.Fields("DataGeracao").Value) Then
            ' Whether a field is treated as text or numeric is set by the default written in its
            ' null branch. If a column's type is changed, that default and the Hm field's type
            ' must change with it.
            HmDataGeracao = ""
        Else
            ' Given the ORDER BY, this is the greatest DataGeracao among all rows that passed the
            ' filters.
            HmDataGeracao = mDset.Fields("DataGeracao").Value
        End If
        If IsNull6(mDset.Fields("HoraGeracao").Value) Then
            HmHoraGeracao = ""
        Else
            ' With the ordering, this is the greatest HoraGeracao among rows sharing the
            ' DataGeracao just read.
            HmHoraGeracao = mDset.Fields("HoraGeracao").Value
        End If
        If IsNull6(mDset.Fields("CodEmpresa").Value) Then
            HmCodEmpresa = ""
        Else
            ' For any row returned, this column passed the comparison against the first bound
            ' parameter, so it reflects the value the caller asked for as stored in the table.
            HmCodEmpresa = mDset.Fields("CodEmpresa").Value
        End If
        ' NroFilial, like the other numeric columns here, becomes 0 when null, so callers cannot
        ' tell a stored 0 from a missing value.
        If IsNull6(mDset.Fields("NroFilial").Value) Then
            HmNroFilial = 0
        Else
            ' The row passed the NroFilial condition written into the query, so this matches the
            ' pNroFilial filter for a loaded row. The assignment still goes through implicit
            ' conversion to HmNroFilial's type.
            HmNroFilial = mDset.Fields("NroFilial").Value
        End If
        If IsNull6(mDset.Fields("cpfTrab").Value) Then
            HmcpfTrab = ""
        Else
            HmcpfTrab = mDset.Fields("cpfTrab").Value
        End If
        If IsNull6(mDset.Fields("nisTrab").Value) Then
            HmnisTrab = ""
        Else
            HmnisTrab = mDset.Fields("nisTrab").Value
        End If
        If IsNull6(mDset.Fields("CodPessoa").Value) Then
            HmCodPessoa = 0
        Else
            ' CodPessoa gets the numeric default 0 when null, even though it sits among text
            ' columns in this block.
            HmCodPessoa = mDset.Fields("CodPessoa").Value
        End If
        If IsNull6(mDset.Fields("chvIdentificacao").Value) Then
            HmchvIdentificacao = ""
        Else
            ' This column matched the second bound parameter, so it carries the key the lookup was
            ' made with, as stored in the table.
            HmchvIdentificacao = mDset.Fields("chvIdentificacao").Value
        End If
        If IsNull6(mDset.Fields("matricula").Value) Then
            Hmmatricula = ""
        Else
            Hmmatricula = mDset.Fields("matricula").Value
        End If
        If IsNull6(mDset.Fields("ESTipoCategoria").Value) Then
            HmESTipoCategoria = 0
        Else
            HmESTipoCategoria = mDset.Fields("ESTipoCategoria").Value
        End If
        If IsNull6(mDset.Fields("ESTipoVinculo").Value) Then
            HmESTipoVinculo = 0
        Else
            HmESTipoVinculo = mDset.Fields("ESTipoVinculo").Value
        End If
        If IsNull6(mDset.Fields("DtInicioIntervGeracao").Value) Then
            HmDtInicioIntervGeracao = ""
        Else
            HmDtInicioIntervGeracao = mDset.Fields("DtInicioIntervGeracao").Value
        End If
        If IsNull6(mDset.Fields("DtFinalIntervGeracao").Value) Then
            HmDtFinalIntervGeracao = ""
        Else
            HmDtFinalIntervGeracao = mDset.Fields("DtFinalIntervGeracao").Value
        End If
        If IsNull6(mDset.Fields("DtGeracao").Value) Then
            HmDtGeracao = ""
        Else
            HmDtGeracao = mDset.Fields("DtGeracao").Value
        End If
        If IsNull6(mDset.Fields("IndExportacao").Value) Then
            HmIndExportacao = ""
        Else
            HmIndExportacao = mDset.Fields("IndExportacao").Value
        End If
        If IsNull6(mDset.Fields("Exportado").Value) Then
            HmExportado = ""
        Else
            ' A loaded row has passed the Exportado condition of the query. The column is still
            ' copied as stored instead of being set from the filter.
            HmExportado = mDset.Fields("Exportado").Value
        End If
        If IsNull6(mDset.Fields("Evento").Value) Then
            HmEvento = ""
        Else
            ' This tells the caller which accepted event the loaded row belongs to. It can differ
            ' from pEvento, for example S-2100 for an S-2206 request.
            HmEvento = mDset.Fields("Evento").Value
        End If
        If IsNull6(mDset.Fields("versao").Value) Then
            Hmversao = ""
        Else
            Hmversao = mDset.Fields("versao").Value
        End If
        If IsNull6(mDset.Fields("idEvento").Value) Then
            HmidEvento = ""
        Else
            HmidEvento = mDset.Fields("idEvento").Value
        End If
        If IsNull6(mDset.Fields("indRetificacao").Value) Then
            HmindRetificacao = 0
        Else
            ' A null here becomes 0, the same value a stored 0 produces, so the field alone cannot
            ' show whether the column was filled.
            HmindRetificacao = mDset.Fields("indRetificacao").Value
        End If
        If IsNull6(mDset.Fields("nrRecibo").Value) Then
            HmnrRecibo = ""
        Else
            HmnrRecibo = mDset.Fields("nrRecibo").Value
        End If
        If IsNull6(mDset.Fields("tpAmb").Value) Then
            HmtpAmb = 0
        Else
            HmtpAmb = mDset.Fields("tpAmb").Value
        End If
        If IsNull6(mDset.Fields("procEmi").Value) Then
            HmprocEmi = 0
        Else
            HmprocEmi = mDset.Fields("procEmi").Value
        End If
        If IsNull6(mDset.Fields("verProc").Value) Then
            HmverProc = ""
        Else
            HmverProc = mDset.Fields("verProc").Value
        End If
        If IsNull6(mDset.Fields("tpInscricao").Value) Then
            HmtpInscricao = 0
        Else
            HmtpInscricao = mDset.Fields("tpInscricao").Value
        End If
        If IsNull6(mDset.Fields("nrInscricao").Value) Then
            HmnrInscricao = ""
        Else
            HmnrInscricao = mDset.Fields("nrInscricao").Value
        End If
        If IsNull6(mDset.Fields("nomeTrab").Value) Then
            HmnomeTrab = ""
        Else
            HmnomeTrab = mDset.Fields("nomeTrab").Value
        End If
        If IsNull6(mDset.Fields("dtAlteracao").Value) Then
            HmdtAlteracao = ""
        Else
            HmdtAlteracao = mDset.Fields("dtAlteracao").Value
        End If
        If IsNull6(mDset.Fields("Sexo").Value) Then
            ' The field name Hmsexo differs in letter case from the column string. Only the string
            ' passed to Fields has to match the table's column name.
            Hmsexo = ""
        Else
            Hmsexo = mDset.Fields("Sexo").Value
        End If
        If IsNull6(mDset.Fields("RacaCor").Value) Then
            HmracaCor = 0
        Else
            HmracaCor = mDset.Fields("RacaCor").Value
        End If
        If IsNull6(mDset.Fields("EstadoCivil").Value) Then
            HmestadoCivil = 0
        Else
            HmestadoCivil = mDset.Fields("EstadoCivil").Value
        End If
        If IsNull6(mDset.Fields("grauInstrucao").Value) Then
            HmgrauInstrucao = 0
        Else
            HmgrauInstrucao = mDset.Fields("grauInstrucao").Value
        End If
        If IsNull6(mDset.Fields("dtNascto").Value) Then
            HmdtNascto = ""
        Else
            HmdtNascto = mDset.Fields("dtNascto").Value
        End If
        If IsNull6(mDset.Fields("codMunicipioNascto").Value) Then
            HmcodMunicipioNascto = ""
        Else
            HmcodMunicipioNascto = mDset.Fields("codMunicipioNascto").Value
        End If
        If IsNull6(mDset.Fields("ufNascto").Value) Then
            HmufNascto = ""
        Else
            HmufNascto = mDset.Fields("ufNascto").Value
        End If
        If IsNull6(mDset.Fields("paisNascto").Value) Then
            HmpaisNascto = ""
        Else
            HmpaisNascto = mDset.Fields("paisNascto").Value
        End If
        If IsNull6(mDset.Fields("paisNacionalidade").Value) Then
            HmpaisNacionalidade = ""
        Else
            HmpaisNacionalidade = mDset.Fields("paisNacionalidade").Value
        End If
        If IsNull6(mDset.Fields("NomeMae").Value) Then
            HmnomeMae = ""
        Else
            HmnomeMae = mDset.Fields("NomeMae").Value
        End If
        If IsNull6(mDset.Fields("nomePai").Value) Then
            HmnomePai = ""
        Else
            HmnomePai = mDset.Fields("nomePai").Value
        End If
        If IsNull6(mDset.Fields("nrCtps").Value) Then
            HmnrCtps = ""
        Else
            HmnrCtps = mDset.Fields("nrCtps").Value
        End If
        If IsNull6(mDset.Fields("serieCtps").Value) Then
            HmserieCtps = ""
        Else
            HmserieCtps = mDset.Fields("serieCtps").Value
        End If
        If IsNull6(mDset.Fields("ufCtps").Value) Then
            HmufCtps = ""
        Else
            HmufCtps = mDset.Fields("ufCtps").Value
        End If
        If IsNull6(mDset.Fields("nrRIC").Value) Then
            HmnrRIC = ""
        Else
            HmnrRIC = mDset.Fields("nrRIC").Value
        End If
        If IsNull6(mDset.Fields("orgaoEmissorRIC").Value) Then
            HmorgaoEmissorRIC = ""
        Else
            HmorgaoEmissorRIC = mDset.Fields("orgaoEmissorRIC").Value
        End If
        If IsNull6(mDset.Fields("dtExpedicaoRIC").Value) Then
            HmdtExpedicaoRIC = ""
        Else
            HmdtExpedicaoRIC = mDset.Fields("dtExpedicaoRIC").Value
        End If
        If IsNull6(mDset.Fields("nrRG").Value) Then
            HmnrRG = ""
        Else
            HmnrRG = mDset.Fields("nrRG").Value
        End If
        If IsNull6(mDset.Fields("orgaoEmissorRG").Value) Then
            HmorgaoEmissorRG = ""
        Else
            HmorgaoEmissorRG = mDset.Fields("orgaoEmissorRG").Value
        End If
        If IsNull6(mDset.Fields("dtExpedicaoRG").Value) Then
            HmdtExpedicaoRG = ""
        Else
            HmdtExpedicaoRG = mDset.Fields("dtExpedicaoRG").Value
        End If
        If IsNull6(mDset.Fields("nrRNE").Value) Then
            HmnrRNE = ""
        Else
            HmnrRNE = mDset.Fields("nrRNE").Value
        End If
        If IsNull6(mDset.Fields("orgaoEmissorRNE").Value) Then
            HmorgaoEmissorRNE = ""
        Else
            HmorgaoEmissorRNE = mDset.Fields("orgaoEmissorRNE").Value
        End If
        If IsNull6(mDset.Fields("dtExpedicaoRNE").Value) Then
            HmdtExpedicaoRNE = ""
        Else
            HmdtExpedicaoRNE = mDset.Fields("dtExpedicaoRNE").Value
        End If
        If IsNull6(mDset.Fields("nrOC").Value) Then
            HmnrOC = ""
        Else
            HmnrOC = mDset.Fields("nrOC").Value
        End If
        If IsNull6(mDset.Fields("orgaoEmissorOC").Value) Then
            HmorgaoEmissorOC = ""
        Else
            HmorgaoEmissorOC = mDset.Fields("orgaoEmissorOC").Value
        End If
        If IsNull6(mDset.Fields("dtExpedicaoOC").Value) Then
            HmdtExpedicaoOC = ""
        Else
            HmdtExpedicaoOC = mDset.Fields("dtExpedicaoOC").Value
        End If
        If IsNull6(mDset.Fields("dtValidadeOC").Value) Then
            HmdtValidadeOC = ""
        Else
            HmdtValidadeOC = mDset.Fields("dtValidadeOC").Value
        End If
        If IsNull6(mDset.Fields("nrCNH").Value) Then
            HmnrCNH = ""
        Else
            HmnrCNH = mDset.Fields("nrCNH").Value
        End If
        If IsNull6(mDset.Fields("dtExpedicaoCNH").Value) Then
            HmdtExpedicaoCNH = ""
        Else
            HmdtExpedicaoCNH = mDset.Fields("dtExpedicaoCNH").Value
        End If
        If IsNull6(mDset.Fields("ufCNH").Value) Then
            HmufCNH = ""
        Else
            HmufCNH = mDset.Fields("ufCNH").Value
        End If
        If IsNull6(mDset.Fields("dtValidadeCNH").Value) Then
            HmdtValidadeCNH = ""
        Else
            HmdtValidadeCNH = mDset.Fields("dtValidadeCNH").Value
        End If
        If IsNull6(mDset.Fields("dtPriHab").Value) Then
            HmdtPriHab = ""
        Else
            HmdtPriHab = mDset.Fields("dtPriHab").Value
        End If
        If IsNull6(mDset.Fields("categoriaCNH").Value) Then
            HmcategoriaCNH = ""
        Else
            HmcategoriaCNH = mDset.Fields("categoriaCNH").Value
        End If
        If IsNull6(mDset.Fields("tpLogradouroEndBR").Value) Then
            HmtpLogradouroEndBR = ""
        Else
            HmtpLogradouroEndBR = mDset.Fields("tpLogradouroEndBR").Value
        End If
        If IsNull6(mDset.Fields("descLogradouroEndBR").Value) Then
            HmdescLogradouroEndBR = ""
        Else
            HmdescLogradouroEndBR = mDset.Fields("descLogradouroEndBR").Value
        End If
        If IsNull6(mDset.Fields("nrLogradouroEndBR").Value) Then
            HmnrLogradouroEndBR = ""
        Else
            HmnrLogradouroEndBR = mDset.Fields("nrLogradouroEndBR").Value
        End If
        If IsNull6(mDset.Fields("complementoEndBR").Value) Then
            HmcomplementoEndBR = ""
        Else
            HmcomplementoEndBR = mDset.Fields("complementoEndBR").Value
        End If
        If IsNull6(mDset.Fields("bairroEndBR").Value) Then
            HmbairroEndBR = ""
        Else
            HmbairroEndBR = mDset.Fields("bairroEndBR").Value
        End If
        If IsNull6(mDset.Fields("cepEndBR").Value) Then
            HmcepEndBR = ""
        Else
            HmcepEndBR = mDset.Fields("cepEndBR").Value
        End If
        If IsNull6(mDset.Fields("codMunicipioEndBR").Value) Then
            HmcodMunicipioEndBR = ""
        Else
            HmcodMunicipioEndBR = mDset.Fields("codMunicipioEndBR").Value
        End If
        If IsNull6(mDset.Fields("ufEndBR").Value) Then
            HmufEndBR = ""
        Else
            HmufEndBR = mDset.Fields("ufEndBR").Value
        End If
        If IsNull6(mDset.Fields("paisResidenciaEndExt").Value) Then
            HmpaisResidenciaEndExt = ""
        Else
            HmpaisResidenciaEndExt = mDset.Fields("paisResidenciaEndExt").Value
        End If
        If IsNull6(mDset.Fields("descLogradouroEndExt").Value) Then
            HmdescLogradouroEndExt = ""
        Else
            HmdescLogradouroEndExt = mDset.Fields("descLogradouroEndExt").Value
        End If
        If IsNull6(mDset.Fields("nrLogradouroEndExt").Value) Then
            HmnrLogradouroEndExt = ""
        Else
            HmnrLogradouroEndExt = mDset.Fields("nrLogradouroEndExt").Value
        End If
        If IsNull6(mDset.Fields("complementoEndExt").Value) Then
            HmcomplementoEndExt = ""
        Else
            HmcomplementoEndExt = mDset.Fields("complementoEndExt").Value
        End If
        If IsNull6(mDset.Fields("bairroEndExt").Value) Then
            HmbairroEndExt = ""
        Else
            HmbairroEndExt = mDset.Fields("bairroEndExt").Value
        End If
        If IsNull6(mDset.Fields("nomeCidadeEndExt").Value) Then
            HmnomeCidadeEndExt = ""
        Else
            HmnomeCidadeEndExt = mDset.Fields("nomeCidadeEndExt").Value
        End If
        If IsNull6(mDset.Fields("codPostalEndExt").Value) Then
            HmcodPostalEndExt = ""
        Else
            HmcodPostalEndExt = mDset.Fields("codPostalEndExt").Value
        End If
        If IsNull6(mDset.Fields("dtChegadaEstrang").Value) Then
            HmdtChegadaEstrang = ""
        Else
            HmdtChegadaEstrang = mDset.Fields("dtChegadaEstrang").Value
        End If
        If IsNull6(mDset.Fields("classTrabEstrang").Value) Then
            HmclassTrabEstrang = 0
        Else
            ' Unlike its text neighbours, this field takes 0 when null. A non-null value that
            ' cannot convert to the field's type raises a runtime error, which goes to Rotina_Erro
            ' with the earlier fields already filled.
            HmclassTrabEstrang = mDset.Fields("classTrabEstrang").Value
        End If
        If IsNull6(mDset.Fields("casadoBrEstrang").Value) Then
            HmcasadoBrEstrang = ""
        Else
            HmcasadoBrEstrang = mDset.Fields("casadoBrEstrang").Value
        End If
        If IsNull6(mDset.Fields("filhosBrEstrang").Value) Then
            HmfilhosBrEstrang = ""
        Else
            HmfilhosBrEstrang = mDset.Fields("filhosBrEstrang").Value
        End If
        If IsNull6(mDset.Fields("defMotoraInfoDefic").Value) Then
            HmdefMotoraInfoDefic = ""
        Else
            HmdefMotoraInfoDefic = mDset.Fields("defMotoraInfoDefic").Value
        End If
        If IsNull6(mDset.Fields("defVisualInfoDefic").Value) Then
            HmdefVisualInfoDefic = ""
        Else
            HmdefVisualInfoDefic = mDset.Fields("defVisualInfoDefic").Value
        End If
        If IsNull6(mDset.Fields("defAuditivaInfoDefic").Value) Then
            HmdefAuditivaInfoDefic = ""
        Else
            HmdefAuditivaInfoDefic = mDset.Fields("defAuditivaInfoDefic").Value
        End If
        If IsNull6(mDset.Fields("defMentalInfoDefic").Value) Then
            HmdefMentalInfoDefic = ""
        Else
            HmdefMentalInfoDefic = mDset.Fields("defMentalInfoDefic").Value
        End If
        If IsNull6(mDset.Fields("defIntelectualInfoDefic").Value) Then
            HmdefIntelectualInfoDefic = ""
        Else
            HmdefIntelectualInfoDefic = mDset.Fields("defIntelectualInfoDefic").Value
        End If
        If IsNull6(mDset.Fields("reabilitacaoInfoDefic").Value) Then
            HmreabilitacaoInfoDefic = ""
        Else
            HmreabilitacaoInfoDefic = mDset.Fields("reabilitacaoInfoDefic").Value
        End If
        If IsNull6(mDset.Fields("ObservacaoInfoDefic").Value) Then
            HmObservacaoInfoDefic = ""
        Else
            HmObservacaoInfoDefic = mDset.Fields("ObservacaoInfoDefic").Value
        End If
        If IsNull6(mDset.Fields("trabAposentado").Value) Then
            HmtrabAposentado = ""
        Else
            HmtrabAposentado = mDset.Fields("trabAposentado").Value
        End If
        If IsNull6(mDset.Fields("fonePrincipalContato").Value) Then
            HmfonePrincipalContato = ""
        Else
            HmfonePrincipalContato = mDset.Fields("fonePrincipalContato").Value
        End If
        If IsNull6(mDset.Fields("foneAlternativoContato").Value) Then
            HmfoneAlternativoContato = ""
        Else
            HmfoneAlternativoContato = mDset.Fields("foneAlternativoContato").Value
        End If
        ' Column strings are looked up exactly as written. Renaming one here without the same
        ' change in the table makes Fields fail, and the call ends with mRetorno 2.
        If IsNull6(mDset.Fields("emaiPrincipalContato").Value) Then
            HmemaiPrincipalContato = ""
        Else
            HmemaiPrincipalContato = mDset.Fields("emaiPrincipalContato").Value
        End If
        If IsNull6(mDset.Fields("emaiAlternativoContato").Value) Then
            HmemaiAlternativoContato = ""
        Else
            HmemaiAlternativoContato = mDset.Fields("emaiAlternativoContato").Value
        End If
        If IsNull6(mDset.Fields("tpRegimeTrab").Value) Then
            HmtpRegimeTrab = 0
        Else
            HmtpRegimeTrab = mDset.Fields("tpRegimeTrab").Value
        End If
        If IsNull6(mDset.Fields("tpRegimePrev").Value) Then
            HmtpRegimePrev = 0
        Else
            HmtpRegimePrev = mDset.Fields("tpRegimePrev").Value
        End If
        If IsNull6(mDset.Fields("nrRecINfPrelim").Value) Then
            HmnrRecINfPrelim = ""
        Else
            HmnrRecINfPrelim = mDset.Fields("nrRecINfPrelim").Value
        End If
        If IsNull6(mDset.Fields("DtAdmissao").Value) Then
            HmDtAdmissao = ""
        Else
            HmDtAdmissao = mDset.Fields("DtAdmissao").Value
        End If
        If IsNull6(mDset.Fields("tpAdmissao").Value) Then
            HmtpAdmissao = 0
        Else
            HmtpAdmissao = mDset.Fields("tpAdmissao").Value
        End If
        If IsNull6(mDset.Fields("indAdmissao").Value) Then
            HmindAdmissao = 0
        Else
            HmindAdmissao = mDset.Fields("indAdmissao").Value
        End If
        If IsNull6(mDset.Fields("indPrimeiroEmprego").Value) Then
            HmindPrimeiroEmprego = ""
        Else
            ' This field defaults to "" while its neighbours indAdmissao and tpRegimeJor default
            ' to 0. Each field's null default has to be kept matching that field's declared type.
            HmindPrimeiroEmprego = mDset.Fields("indPrimeiroEmprego").Value
        End If
        If IsNull6(mDset.Fields("tpRegimeJor").Value) Then
            HmtpRegimeJor = 0
        Else
            HmtpRegimeJor = mDset.Fields("tpRegimeJor").Value
        End If
        If IsNull6(mDset.Fields("natAtividade").Value) Then
            HmnatAtividade = 0
        Else
            HmnatAtividade = mDset.Fields("natAtividade").Value
        End If
        If IsNull6(mDset.Fields("mesdataBase").Value) Then
            HmmesdataBase = 0
        Else
            HmmesdataBase = mDset.Fields("mesdataBase").Value
        End If
        If IsNull6(mDset.Fields("cnpjSindCategProf").Value) Then
            HmcnpjSindCategProf = ""
        Else
            HmcnpjSindCategProf = mDset.Fields("cnpjSindCategProf").Value
        End If
        If IsNull6(mDset.Fields("optanteFGTS").Value) Then
            HmoptanteFGTS = 0
        Else
            HmoptanteFGTS = mDset.Fields("optanteFGTS").Value
        End If
        If IsNull6(mDset.Fields("dtOpcaoFGTS").Value) Then
            HmdtOpcaoFGTS = ""
        Else
            HmdtOpcaoFGTS = mDset.Fields("dtOpcaoFGTS").Value
        End If
        If IsNull6(mDset.Fields("motivoContratacaoTemp").Value) Then
            HmmotivoContratacaoTemp = 0
        Else
            HmmotivoContratacaoTemp = mDset.Fields("motivoContratacaoTemp").Value
        End If
        If IsNull6(mDset.Fields("tpInscrAlocTemp").Value) Then
            HmtpInscrAlocTemp = 0
        Else
            HmtpInscrAlocTemp = mDset.Fields("tpInscrAlocTemp").Value
        End If
        If IsNull6(mDset.Fields("nrInscrAlocTemp").Value) Then
            HmnrInscrAlocTemp = ""
        Else
            HmnrInscrAlocTemp = mDset.Fields("nrInscrAlocTemp").Value
        End If
        If IsNull6(mDset.Fields("cpfTrabSubstituidoTemp").Value) Then
            HmcpfTrabSubstituidoTemp = ""
        Else
            HmcpfTrabSubstituidoTemp = mDset.Fields("cpfTrabSubstituidoTemp").Value
        End If
        If IsNull6(mDset.Fields("matricTrabSubstituidoTemp").Value) Then
            HmmatricTrabSubstituidoTemp = ""
        Else
            HmmatricTrabSubstituidoTemp = mDset.Fields("matricTrabSubstituidoTemp").Value
        End If
        If IsNull6(mDset.Fields("indProvimEstat").Value) Then
            HmindProvimEstat = 0
        Else
            HmindProvimEstat = mDset.Fields("indProvimEstat").Value
        End If
        If IsNull6(mDset.Fields("tpProvEstat").Value) Then
            HmtpProvEstat = 0
        Else
            HmtpProvEstat = mDset.Fields("tpProvEstat").Value
        End If
        If IsNull6(mDset.Fields("dtNomeacaoEstat").Value) Then
            HmdtNomeacaoEstat = ""
        Else
            HmdtNomeacaoEstat = mDset.Fields("dtNomeacaoEstat").Value
        End If
        If IsNull6(mDset.Fields("dtPosseEstat").Value) Then
            HmdtPosseEstat = ""
        Else
            HmdtPosseEstat = mDset.Fields("dtPosseEstat").Value
        End If
        If IsNull6(mDset.Fields("dtExercicioEstat").Value) Then
            HmdtExercicioEstat = ""
        Else
            HmdtExercicioEstat = mDset.Fields("dtExercicioEstat").Value
        End If
        If IsNull6(mDset.Fields("CodCargo").Value) Then
            HmCodCargo = ""
        Else
            ' CodCargo and the CodFuncao and codCateg fields after it are cleared to "" when null,
            ' so they are handled as text despite the code-like names.
            HmCodCargo = mDset.Fields("CodCargo").Value
        End If
        If IsNull6(mDset.Fields("CodFuncao").Value) Then
            HmcodFuncao = ""
        Else
            HmcodFuncao = mDset.Fields("CodFuncao").Value
        End If
        If IsNull6(mDset.Fields("codCateg").Value) Then
            HmcodCateg = ""
        Else
            HmcodCateg = mDset.Fields("codCateg").Value
        End If
        ' Money values pass through CR_fFormataValor, unlike the other columns. A null still
        ' becomes 0 without calling it.
        If IsNull6(mDset.Fields("vlrSalFixo").Value) Then
            HmvlrSalFixo = 0
        Else
            ' CR_fFormataValor's result is assigned to HmvlrSalFixo, unlike the plain copies
            ' around it. Any error it raises is handled at Rotina_Erro like a failed column
            ' lookup.
            HmvlrSalFixo = CR77Lib.oLib.CR_fFormataValor(mDset.Fields("vlrSalFixo").Value)
        End If
        If IsNull6(mDset.Fields("unidSalFixo").Value) Then
            HmunidSalFixo = 0
        Else
            ' The unit column next to the salary value is a plain copy with a 0 default and does
            ' not go through CR_fFormataValor.
            HmunidSalFixo = mDset.Fields("unidSalFixo").Value
        End If
        If IsNull6(mDset.Fields("descSalVariavel").Value) Then
            HmdescSalVariavel = ""
        Else
            HmdescSalVariavel = mDset.Fields("descSalVariavel").Value
        End If
        If IsNull6(mDset.Fields("TpContrato").Value) Then
            HmtpContrato = 0
        Else
            HmtpContrato = mDset.Fields("TpContrato").Value
        End If
        If IsNull6(mDset.Fields("dtTermino").Value) Then
            HmdtTermino = ""
        Else
            HmdtTermino = mDset.Fields("dtTermino").Value
        End If
        If IsNull6(mDset.Fields("tpInscricaoLocTrab").Value) Then
            HmtpInscricaoLocTrab = 0
        Else
            HmtpInscricaoLocTrab = mDset.Fields("tpInscricaoLocTrab").Value
        End If
        If IsNull6(mDset.Fields("nrInscricaoLocTrab").Value) Then
            HmnrInscricaoLocTrab = ""
        Else
            HmnrInscricaoLocTrab = mDset.Fields("nrInscricaoLocTrab").Value
        End If
        If IsNull6(mDset.Fields("tpLogradLocTrabDom").Value) Then
            HmtpLogradLocTrabDom = ""
        Else
            HmtpLogradLocTrabDom = mDset.Fields("tpLogradLocTrabDom").Value
        End If
        If IsNull6(mDset.Fields("dscLogradLocTrabDom").Value) Then
            HmdscLogradLocTrabDom = ""
        Else
            HmdscLogradLocTrabDom = mDset.Fields("dscLogradLocTrabDom").Value
        End If
        If IsNull6(mDset.Fields("nrLogradLocTrabDom").Value) Then
            HmnrLogradLocTrabDom = ""
        Else
            HmnrLogradLocTrabDom = mDset.Fields("nrLogradLocTrabDom").Value
        End If
        If IsNull6(mDset.Fields("complementoLocTrabDom").Value) Then
            HmcomplementoLocTrabDom = ""
        Else
            HmcomplementoLocTrabDom = mDset.Fields("complementoLocTrabDom").Value
        End If
        If IsNull6(mDset.Fields("bairroLocTrabDom").Value) Then
            HmbairroLocTrabDom = ""
        Else
            HmbairroLocTrabDom = mDset.Fields("bairroLocTrabDom").Value
        End If
        If IsNull6(mDset.Fields("cepLocTrabDom").Value) Then
            HmcepLocTrabDom = ""
        Else
            HmcepLocTrabDom = mDset.Fields("cepLocTrabDom").Value
        End If
        If IsNull6(mDset.Fields("codMunicLocTrabDom").Value) Then
            HmcodMunicLocTrabDom = ""
        Else
            HmcodMunicLocTrabDom = mDset.Fields("codMunicLocTrabDom").Value
        End If
        If IsNull6(mDset.Fields("ufLocTrabDom").Value) Then
            HmufLocTrabDom = ""
        Else
            HmufLocTrabDom = mDset.Fields("ufLocTrabDom").Value
        End If
        If IsNull6(mDset.Fields("qtdHorasTF").Value) Then
            HmqtdHorasTF = 0
        Else
            ' qtdHorasTF is assigned through implicit conversion with 0 as the null default, so
            ' any rounding or truncation depends on HmqtdHorasTF's declared type.
            HmqtdHorasTF = mDset.Fields("qtdHorasTF").Value
        End If
        If IsNull6(mDset.Fields("tpJornadaTF").Value) Then
            HmtpJornadaTF = 0
        Else
            HmtpJornadaTF = mDset.Fields("tpJornadaTF").Value
        End If
        If IsNull6(mDset.Fields("dscTpJornadaTF").Value) Then
            HmdscTpJornadaTF = ""
        Else
            HmdscTpJornadaTF = mDset.Fields("dscTpJornadaTF").Value
        End If
        If IsNull6(mDset.Fields("codJornadaSegTFix").Value) Then
            HmcodJornadaSegTFix = ""
        Else
            ' The per-day codes from here to codJornadaDiaVarTFix are copied one by one. A null on
            ' one day leaves only that day's field at "" and does not affect the others.
            HmcodJornadaSegTFix = mDset.Fields("codJornadaSegTFix").Value
        End If
        If IsNull6(mDset.Fields("codJornadaTerTFix").Value) Then
            HmcodJornadaTerTFix = ""
        Else
            HmcodJornadaTerTFix = mDset.Fields("codJornadaTerTFix").Value
        End If
        If IsNull6(mDset.Fields("codJornadaQuaTFix").Value) Then
            HmcodJornadaQuaTFix = ""
        Else
            HmcodJornadaQuaTFix = mDset.Fields("codJornadaQuaTFix").Value
        End If
        If IsNull6(mDset.Fields("codJornadaQuiTFix").Value) Then
            HmcodJornadaQuiTFix = ""
        Else
            HmcodJornadaQuiTFix = mDset.Fields("codJornadaQuiTFix").Value
        End If
        If IsNull6(mDset.Fields("codJornadaSexTFix").Value) Then
            HmcodJornadaSexTFix = ""
        Else
            HmcodJornadaSexTFix = mDset.Fields("codJornadaSexTFix").Value
        End If
        If IsNull6(mDset.Fields("codJornadaSabTFix").Value) Then
            HmcodJornadaSabTFix = ""
        Else
            HmcodJornadaSabTFix = mDset.Fields("codJornadaSabTFix").Value
        End If
        If IsNull6(mDset.Fields("codJornadaDomTFix").Value) Then
            HmcodJornadaDomTFix = ""
        Else
            HmcodJornadaDomTFix = mDset.Fields("codJornadaDomTFix").Value
        End If
        If IsNull6(mDset.Fields("codJornadaDiaVarTFix").Value) Then
            HmcodJornadaDiaVarTFix = ""
        Else
            HmcodJornadaDiaVarTFix = mDset.Fields("codJornadaDiaVarTFix").Value
        End If
        If IsNull6(mDset.Fields("cnpjSindTrabalhador").Value) Then
            HmcnpjSindTrabalhador = ""
        Else
            HmcnpjSindTrabalhador = mDset.Fields("cnpjSindTrabalhador").Value
        End If
        If IsNull6(mDset.Fields("nrProcJudAlvJud").Value) Then
            HmnrProcJudAlvJud = ""
        Else
            HmnrProcJudAlvJud = mDset.Fields("nrProcJudAlvJud").Value
        End If
        If IsNull6(mDset.Fields("cnpjEmpregadorAnterior").Value) Then
            HmcnpjEmpregadorAnterior = ""
        Else
            HmcnpjEmpregadorAnterior = mDset.Fields("cnpjEmpregadorAnterior").Value
        End If
        If IsNull6(mDset.Fields("dtInicioVinculoEmprAnterior").Value) Then
            HmdtInicioVinculoEmprAnterior = ""
        Else
            HmdtInicioVinculoEmprAnterior = mDset.Fields("dtInicioVinculoEmprAnterior").Value
        End If
        If IsNull6(mDset.Fields("matriculaEmpregadorAnterior").Value) Then
            HmmatriculaEmpregadorAnterior = ""
        Else
            HmmatriculaEmpregadorAnterior = mDset.Fields("matriculaEmpregadorAnterior").Value
        End If
        If IsNull6(mDset.Fields("observacaoEmprAnterior").Value) Then
            HmobservacaoEmprAnterior = ""
        Else
            HmobservacaoEmprAnterior = mDset.Fields("observacaoEmprAnterior").Value
        End If
        If IsNull6(mDset.Fields("dtAsoAdm").Value) Then
            HmdtAsoAdm = ""
        Else
            HmdtAsoAdm = mDset.Fields("dtAsoAdm").Value
        End If
        If IsNull6(mDset.Fields("nrCrmAso").Value) Then
            HmnrCrmAso = ""
        Else
            HmnrCrmAso = mDset.Fields("nrCrmAso").Value
        End If
        If IsNull6(mDset.Fields("ufCrmAso").Value) Then
            HmufCrmAso = ""
        Else
            HmufCrmAso = mDset.Fields("ufCrmAso").Value
        End If
        If IsNull6(mDset.Fields("codCategOrigemTSVDS").Value) Then
            HmcodCategOrigemTSVDS = ""
        Else
            HmcodCategOrigemTSVDS = mDset.Fields("codCategOrigemTSVDS").Value
        End If
        If IsNull6(mDset.Fields("cnpjOrigemTSVDS").Value) Then
            HmcnpjOrigemTSVDS = ""
        Else
            HmcnpjOrigemTSVDS = mDset.Fields("cnpjOrigemTSVDS").Value
        End If
        If IsNull6(mDset.Fields("dtAdmissaoOrigemTSVDS").Value) Then
            HmdtAdmissaoOrigemTSVDS = ""
        Else
            HmdtAdmissaoOrigemTSVDS = mDset.Fields("dtAdmissaoOrigemTSVDS").Value
        End If
        If IsNull6(mDset.Fields("matricOrigemTSVDS").Value) Then
            HmmatricOrigemTSVDS = ""
        Else
            HmmatricOrigemTSVDS = mDset.Fields("matricOrigemTSVDS").Value
        End If
        If IsNull6(mDset.Fields("categOrigemCedente").Value) Then
            HmcategOrigemCedente = ""
        Else
            HmcategOrigemCedente = mDset.Fields("categOrigemCedente").Value
        End If
        If IsNull6(mDset.Fields("cnpjCedente").Value) Then
            HmcnpjCedente = ""
        Else
            HmcnpjCedente = mDset.Fields("cnpjCedente").Value
        End If
        If IsNull6(mDset.Fields("matriculaCedente").Value) Then
            HmmatriculaCedente = ""
        Else
            HmmatriculaCedente = mDset.Fields("matriculaCedente").Value
        End If
        If IsNull6(mDset.Fields("dtAdmissaoCedente").Value) Then
            HmdtAdmissaoCedente = ""
        Else
            HmdtAdmissaoCedente = mDset.Fields("dtAdmissaoCedente").Value
        End If
        If IsNull6(mDset.Fields("infoOnusCedente").Value) Then
            HminfoOnusCedente = 0
        Else
            HminfoOnusCedente = mDset.Fields("infoOnusCedente").Value
        End If
        If IsNull6(mDset.Fields("natEstagioTSVES").Value) Then
            HmnatEstagioTSVES = ""
        Else
            HmnatEstagioTSVES = mDset.Fields("natEstagioTSVES").Value
        End If
        If IsNull6(mDset.Fields("nivEstagioTSVES").Value) Then
            HmnivEstagioTSVES = ""
        Else
            HmnivEstagioTSVES = mDset.Fields("nivEstagioTSVES").Value
        End If
        If IsNull6(mDset.Fields("areaAtuacaoTSVES").Value) Then
            HmareaAtuacaoTSVES = ""
        Else
            HmareaAtuacaoTSVES = mDset.Fields("areaAtuacaoTSVES").Value
        End If
        If IsNull6(mDset.Fields("nrApoliceTSVES").Value) Then
            HmnrApoliceTSVES = ""
        Else
            HmnrApoliceTSVES = mDset.Fields("nrApoliceTSVES").Value
        End If
        ' This is handled the same way as vlrSalFixo: formatted through CR_fFormataValor, or 0
        ' when null.
        If IsNull6(mDset.Fields("vlrBolsaTSVES").Value) Then
            HmvlrBolsaTSVES = 0
        Else
            HmvlrBolsaTSVES = CR77Lib.oLib.CR_fFormataValor(mDset.Fields("vlrBolsaTSVES").Value)
        End If
        If IsNull6(mDset.Fields("dtPrevistoTerminoTSVES").Value) Then
            HmdtPrevistoTerminoTSVES = ""
        Else
            HmdtPrevistoTerminoTSVES = mDset.Fields("dtPrevistoTerminoTSVES").Value
        End If
        If IsNull6(mDset.Fields("cnpjInstEnsinoTSVES").Value) Then
            HmcnpjInstEnsinoTSVES = ""
        Else
            HmcnpjInstEnsinoTSVES = mDset.Fields("cnpjInstEnsinoTSVES").Value
        End If
        If IsNull6(mDset.Fields("nomeRazaoInstEnsTSVES").Value) Then
            HmnomeRazaoInstEnsTSVES = ""
        Else
            HmnomeRazaoInstEnsTSVES = mDset.Fields("nomeRazaoInstEnsTSVES").Value
        End If
        If IsNull6(mDset.Fields("descLogradouroInstEnsTSVES").Value) Then
            HmdescLogradouroInstEnsTSVES = ""
        Else
            HmdescLogradouroInstEnsTSVES = mDset.Fields("descLogradouroInstEnsTSVES").Value
        End If
        If IsNull6(mDset.Fields("nrLogradouroInstEnsTSVES").Value) Then
            HmnrLogradouroInstEnsTSVES = ""
        Else
            HmnrLogradouroInstEnsTSVES = mDset.Fields("nrLogradouroInstEnsTSVES").Value
        End If
        If IsNull6(mDset.Fields("bairroInstEnsTSVES").Value) Then
            HmbairroInstEnsTSVES = ""
        Else
            HmbairroInstEnsTSVES = mDset.Fields("bairroInstEnsTSVES").Value
        End If
        If IsNull6(mDset.Fields("cepInstEnsTSVES").Value) Then
            HmcepInstEnsTSVES = ""
        Else
            HmcepInstEnsTSVES = mDset.Fields("cepInstEnsTSVES").Value
        End If
        If IsNull6(mDset.Fields("codMunicipioInstEnsTSVES").Value) Then
            HmcodMunicipioInstEnsTSVES = ""
        Else
            HmcodMunicipioInstEnsTSVES = mDset.Fields("codMunicipioInstEnsTSVES").Value
        End If
        If IsNull6(mDset.Fields("ufInstEnsTSVES").Value) Then
            HmufInstEnsTSVES = ""
        Else
            HmufInstEnsTSVES = mDset.Fields("ufInstEnsTSVES").Value
        End If
        If IsNull6(mDset.Fields("cnpjAgIntTSVES").Value) Then
            HmcnpjAgIntTSVES = ""
        Else
            HmcnpjAgIntTSVES = mDset.Fields("cnpjAgIntTSVES").Value
        End If
        If IsNull6(mDset.Fields("nomeRazaoAgIntTSVES").Value) Then
            HmnomeRazaoAgIntTSVES = ""
        Else
            HmnomeRazaoAgIntTSVES = mDset.Fields("nomeRazaoAgIntTSVES").Value
        End If
        If IsNull6(mDset.Fields("descLogradouroAgIntTSVES").Value) Then
            HmdescLogradouroAgIntTSVES = ""
        Else
            HmdescLogradouroAgIntTSVES = mDset.Fields("descLogradouroAgIntTSVES").Value
        End If
        If IsNull6(mDset.Fields("nrLogradouroAgIntTSVES").Value) Then
            HmnrLogradouroAgIntTSVES = ""
        Else
            HmnrLogradouroAgIntTSVES = mDset.Fields("nrLogradouroAgIntTSVES").Value
        End If
        If IsNull6(mDset.Fields("bairroAgIntTSVES").Value) Then
            HmbairroAgIntTSVES = ""
        Else
            HmbairroAgIntTSVES = mDset.Fields("bairroAgIntTSVES").Value
        End If
        If IsNull6(mDset.Fields("cepAgIntTSVES").Value) Then
            HmcepAgIntTSVES = ""
        Else
            HmcepAgIntTSVES = mDset.Fields("cepAgIntTSVES").Value
        End If
        If IsNull6(mDset.Fields("codMunicipioAgIntTSVES").Value) Then
            HmcodMunicipioAgIntTSVES = ""
        Else
            HmcodMunicipioAgIntTSVES = mDset.Fields("codMunicipioAgIntTSVES").Value
        End If
        If IsNull6(mDset.Fields("ufAgIntTSVES").Value) Then
            HmufAgIntTSVES = ""
        Else
            HmufAgIntTSVES = mDset.Fields("ufAgIntTSVES").Value
        End If
        If IsNull6(mDset.Fields("cpfCoordenadorTSVES").Value) Then
            HmcpfCoordenadorTSVES = ""
        Else
            HmcpfCoordenadorTSVES = mDset.Fields("cpfCoordenadorTSVES").Value
        End If
        If IsNull6(mDset.Fields("nomeCoordenadorTSVES").Value) Then
            HmnomeCoordenadorTSVES = ""
        Else
            HmnomeCoordenadorTSVES = mDset.Fields("nomeCoordenadorTSVES").Value
        End If
        If IsNull6(mDset.Fields("dtIniAfast").Value) Then
            HmdtIniAfast = ""
        Else
            HmdtIniAfast = mDset.Fields("dtIniAfast").Value
        End If
        If IsNull6(mDset.Fields("dtDeslig").Value) Then
            HmdtDeslig = ""
        Else
            ' This is the last column copied. Reaching the line below means every listed column
            ' was found and converted, so all Hm fields now come from the same row.
            HmdtDeslig = mDset.Fields("dtDeslig").Value
        End If

        ' Closing releases the result, but mDset keeps the closed object rather than Nothing. The
        ' next call passes it to FechaRecordset before replacing it.
        mDset.Close()

        ' Leaving here keeps a successful load at mRetorno 0 instead of falling through to the
        ' handler, which sets 2.
        Exit Sub

' Reports the error through CR_ExibeErros and marks the call as failed. No field is reset here.
Rotina_Erro:
        ' Err.Number and Err.Description come from whichever line failed. That can be the Execute
        ' call, a missing column or a failed conversion in the copy block.
        Call CR77Lib.oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Método: MontaSetAnt", 0)
        ' This also overrides the 0 set before the copy block, so an error partway through the
        ' columns reports 2. On that path mDset is left open, and the next call passes it to
        ' FechaRecordset.
        mRetorno = 2

    End Sub

End Class
