' Builds the type-32 movement records for one worker during a SEFIP generation, working from the
' current rows of dsetrmo and dsetpff. It first filters by worker category and by remuneration. It
' then reads entry and exit movements, the rescission data and two passes of leave history between
' DtInicio and dtFim. Each record is prepared by filling the shared Reg32 buffer, building its
' date from the class-level dd, mm and aa strings, and then calling fGeraReg32T. Irregular cases
' are logged by setting vrOcorrencia and calling fGravaOccor(3). Any -1 from a helper stops the
' function, which returns -1 after closing both recordsets.
Imports VB = Microsoft.VisualBasic
Imports VBLibrary
Imports ADODB

Partial Friend Class f77Gfip8Rateio
    Inherits VBLibrary.VB6Form

    ''' <summary>
    ''' Returns 0 when the worker is skipped or all records were written, and -1 when a helper fails
    ''' or the error handler gives up. A success path always leaves through sai_fGeraReg32I, so the
    ''' recordsets are closed on every exit after the queries start.
    ''' </summary>
    Private Function fGeraReg32I() As Short
        Dim rsLotacao As Recordset
        Dim rsLotacao1 As Recordset
        ' Both are untyped Objects because they hold results of DateAdd6 and the date argument
        ' passed to fBuscaPagResc, which are then fed to Day, Month and Year.
        Dim hafInicio, DtComp As Object
        Dim grrc_i As Integer
        Dim iRet, i, iCont As Short
        ' Set once before the two leave passes and never reset between them. A type '04' leave
        ' written in pass 1 therefore stops the type '12' lookup for every row of pass 2.
        Dim PassouAfast As Boolean
        Dim Categ As String
        Dim strSql As String
        On Error GoTo TrataErro

        'Trabalhador avulso não tem afastamento
        If chkRec13Sal.Value = 1 Then
            ' When the chkRec13Sal box is checked, nothing is generated and the result is success,
            ' not failure.
            fGeraReg32I = 0
            Exit Function
        End If

        ' CategTrab is trimmed so that padded values such as "01 " still match the literal codes
        ' below.
        Categ = Trim(CategTrab)

        ' Only the listed category codes, and "26" under a further condition, get past this
        ' filter; any other category returns 0 without touching the database.
        Select Case Categ
            Case "01", "02", "03", "04", "05", "06", "07", _
            "11", "12", "19", "20", "21"

            Case "26"

                'Dados da Autonomia que não possui dissídio
                'Se estiver nessa funçao é porque o pagamento é de RESCSÃO
                Select Case txCodRec.Text
                    ' Category "26" continues only when the collection code typed in txCodRec is
                    ' one of these six values; any other code returns 0.
                    Case "145", "307", "317", "327", "337", "345"
                        ' Apenas Vencimentos
                    Case Else
                        fGeraReg32I = 0
                        Exit Function
                End Select

            ' An unlisted category counts as success with no records, so the caller cannot tell it
            ' apart from a worker who simply had no movements.
            Case Else
                fGeraReg32I = 0
                Exit Function
        End Select


        'ambos são zeros

        If RemSem13 = 0 And Rem13 = 0 Then
            ' With no remuneration at all, with and without the 13th salary, no movement record is
            ' produced.
            fGeraReg32I = 0
            Exit Function
        End If

        ' Entry movements (types CE, FE, IE, TE) of this person inside the competence window. The
        ' dates are rendered by oLib.CR_FormatData for the database class in HSIS.BDClasse, and
        ' the person code is concatenated directly into the SQL text.
        strSql = "SELECT * FROM HIST_MOVIMENTACAO WHERE"
        strSql = strSql & " hmvCodPessoa=" & dsetrmo.Fields("rmtCodPessoa").Value
        strSql = strSql & " AND hmvDataMovimentacao <= " & oLib.CR_FormatData(CStr(dtFim), HSIS.BDClasse)
        strSql = strSql & " AND hmvDataMovimentacao >=" & oLib.CR_FormatData(DtInicio, HSIS.BDClasse)
        strSql = strSql & " AND (hmvTipoMovimentacao ='CE' OR hmvTipoMovimentacao ='FE'"
        strSql = strSql & " Or hmvTipoMovimentacao ='IE' OR hmvTipoMovimentacao ='TE')"
        strSql = strSql & " ORDER BY hmvDataMovimentacao ASC"
        ' Because of the ascending sort, only the earliest entry movement in the window is
        ' examined below; later rows are ignored.
        rsLotacao = HSIS.BDConexao.Execute(strSql)

        If Not rsLotacao.EOF Then
            If Not VB6VariantMethods.IsNull6(rsLotacao.Fields("hmvCodMovimREMAG").Value) Then
                ' Only an entry whose code, once trimmed, is exactly "N3" produces a record; other
                ' entry codes, or a null code, are passed over with no occurrence.
                If Trim(rsLotacao.Fields("hmvCodMovimREMAG").Value) = "N3" Then
                    ' The movement date is stored as ddmmyyyy. Day 5 of month 3 gives "05" and
                    ' "03", and the four-digit year is appended, for example "0503" followed by
                    ' the year.
                    dd = VB6Methods.Format6(Day(rsLotacao.Fields("hmvDataMovimentacao").Value), "0#", 0, 0)
                    mm = VB6Methods.Format6(Month(rsLotacao.Fields("hmvDataMovimentacao").Value), "0#", 0, 0)
                    aa = Year(rsLotacao.Fields("hmvDataMovimentacao").Value)
                    Reg32.sfp32DtMov = dd & mm & aa
                    Reg32.sfp32CodMov = rsLotacao.Fields("hmvCodMovimREMAG").Value
                    Reg32.sfp32IdRecFGTS = Space(1)
                    ' fGeraReg32T writes from the Reg32 fields set just above, so those three
                    ' fields must be filled before each call.
                    iRet = fGeraReg32T()
                    If iRet = -1 Then
                        fGeraReg32I = -1
                        GoTo sai_fGeraReg32I
                    End If
                End If
            End If
        End If

        ' The rescission block needs a current dsetpff row with a non-null pffDtRescisao;
        ' otherwise it is skipped entirely.
        If Not dsetpff.EOF Then
            If Not VB6VariantMethods.IsNull6(dsetpff.Fields("pffDtRescisao").Value) Then
                ' Builds a yyyymm number from the rescission date. Year 2023 and month 7 give the
                ' string "202307", which becomes the integer 202307, so it can be compared
                ' numerically with llCompetencia and compet_post.
                grrc_i = CStr(Year(dsetpff.Fields("pffDtRescisao").Value)) & VB6Methods.Format6(Month(dsetpff.Fields("pffDtRescisao").Value), "0#", 0, 0)
                ' This branch covers a rescission in or before the competence month. A rescission
                ' in the month held in compet_post is handled by the ElseIf further down.
                If grrc_i <= llCompetencia Then
                    ' A rescission with no FGTS cause code writes no record; it only logs the "sem
                    ' Motivo" occurrence.
                    If Not VB6VariantMethods.IsNull6(dsetpff.Fields("pffFGTSCausaResc").Value) Then
                        dd = VB6Methods.Format6(Day(dsetpff.Fields("pffDtRescisao").Value), "0#", 0, 0)
                        mm = VB6Methods.Format6(Month(dsetpff.Fields("pffDtRescisao").Value), "0#", 0, 0)
                        aa = Year(dsetpff.Fields("pffDtRescisao").Value)
                        Reg32.sfp32DtMov = dd & mm & aa
                        Reg32.sfp32CodMov = dsetpff.Fields("pffFGTSCausaResc").Value

                        ' Causes beginning with "I", or exactly "L", go through fRecFgtsGrfp.
                        ' Every other cause writes the record with a blank collection flag.
                        If VB.Left(Trim(dsetpff.Fields("pffFGTSCausaResc").Value), 1) = "I" _
                        Or Trim(dsetpff.Fields("pffFGTSCausaResc").Value) = "L" Then
                            ' Mode 2 is passed here, while the compet_post branch passes mode 1. A
                            ' result of -2 aborts, 1 selects the complementary-rescission message,
                            ' and any other value falls to the Else.
                            iRet = fRecFgtsGrfp(dsetrmo.Fields("rmtCodPessoa").Value, 2)

                            If iRet = -2 Then
                                fGeraReg32I = -1
                                GoTo sai_fGeraReg32I

                            ElseIf iRet = 1 Then
                                ' Both non-failing outcomes set the collection flag to "S"; they
                                ' differ only in the occurrence text and in the possible date
                                ' replacement below.
                                Reg32.sfp32IdRecFGTS = "S"
                                vrOcorrencia = "RESC.COMPL.-ASSUMIDO REC. VIA GRFC, CONFIRA"
                                ' When chkInfDtRescisao is unchecked and the rescission month is
                                ' strictly earlier than the competence, the record date is taken
                                ' from DtComp after calling fBuscaPagResc, instead of from the
                                ' rescission date. The iRet of that call is overwritten by the
                                ' next assignment without being checked.
                                If chkInfDtRescisao.Value = 0 And grrc_i < llCompetencia Then
                                    iRet = fBuscaPagResc(dsetrmo.Fields("rmtCodPessoa").Value, DtComp)
                                    dd = VB6Methods.Format6(Day(DtComp), "0#", 0, 0)
                                    mm = VB6Methods.Format6(Month(DtComp), "0#", 0, 0)
                                    aa = Year(DtComp)
                                    Reg32.sfp32DtMov = dd & mm & aa
                                End If

                            Else
                                ' Reached for any fRecFgtsGrfp result other than -2 and 1,
                                ' including 0.
                                Reg32.sfp32IdRecFGTS = "S"
                                vrOcorrencia = "Resc.Causa I1,I2,I3,I4 ou L -Rec. via GRFC"

                            End If
                            ' The occurrence is logged for both the 1 result and the other results
                            ' before the record itself is written.
                            iRet = fGravaOccor(3)
                            If iRet = -1 Then
                                fGeraReg32I = -1
                                GoTo sai_fGeraReg32I
                            End If
                        Else
                            ' A space, not an empty string, is stored so the flag field keeps its
                            ' one-character width.
                            Reg32.sfp32IdRecFGTS = Space(1)
                        End If
                        ' The record is written whether or not a GRFC collection was found. Only a
                        ' successful write sets IdMovDef, which stays True for the caller once
                        ' set.
                        iRet = fGeraReg32T()
                        If iRet = -1 Then
                            fGeraReg32I = -1
                            GoTo sai_fGeraReg32I
                        Else
                            IdMovDef = True
                        End If
                    Else
                        ' Logged without writing any movement record, and processing continues
                        ' with the exit movements.
                        vrOcorrencia = "Rescisão sem Motivo Cadastrado"
                        iRet = fGravaOccor(3)
                        If iRet = -1 Then
                            fGeraReg32I = -1
                            GoTo sai_fGeraReg32I
                        End If
                    End If

                ElseIf grrc_i = compet_post Then
                    ' In the compet_post case only "I" and "L" causes are processed; other causes,
                    ' or a null cause, are ignored with no occurrence.
                    If Not VB6VariantMethods.IsNull6(dsetpff.Fields("pffFGTSCausaResc").Value) Then
                        If VB.Left(Trim(dsetpff.Fields("pffFGTSCausaResc").Value), 1) = "I" _
                        Or Trim(dsetpff.Fields("pffFGTSCausaResc").Value) = "L" Then
                            ' Mode 1 is passed here. A record is written only when the result is
                            ' 1; a result of 0 or any other value logs a message and writes
                            ' nothing.
                            iRet = fRecFgtsGrfp(dsetrmo.Fields("rmtCodPessoa").Value, 1)
                            If iRet = -2 Then
                                fGeraReg32I = -1
                                GoTo sai_fGeraReg32I
                            ElseIf iRet = 1 Then
                                ' The occurrence is written before the record here, so a failing
                                ' fGravaOccor prevents the record from being generated.
                                vrOcorrencia = "Resc.Mês Post.-Rec. efetuado via GRFC"
                                iRet = fGravaOccor(3)
                                If iRet = -1 Then
                                    fGeraReg32I = -1
                                    GoTo sai_fGeraReg32I
                                End If
                                ' Unlike the earlier branch, the date always comes from
                                ' pffDtRescisao, with no replacement through fBuscaPagResc.
                                dd = VB6Methods.Format6(Day(dsetpff.Fields("pffDtRescisao").Value), "0#", 0, 0)
                                mm = VB6Methods.Format6(Month(dsetpff.Fields("pffDtRescisao").Value), "0#", 0, 0)
                                aa = Year(dsetpff.Fields("pffDtRescisao").Value)
                                Reg32.sfp32DtMov = dd & mm & aa
                                Reg32.sfp32CodMov = dsetpff.Fields("pffFGTSCausaResc").Value
                                Reg32.sfp32IdRecFGTS = "S"
                                iRet = fGeraReg32T()
                                If iRet = -1 Then
                                    fGeraReg32I = -1
                                    GoTo sai_fGeraReg32I
                                End If
                            ElseIf iRet = 0 Then
                                ' With result 0 only this message is logged, and no type-32 record
                                ' is produced for this rescission.
                                vrOcorrencia = "Resc.Mês Post.-Rec. será efetuado via GFIP"
                                iRet = fGravaOccor(3)
                                If iRet = -1 Then
                                    fGeraReg32I = -1
                                    GoTo sai_fGeraReg32I
                                End If
                            Else
                                ' Covers every fRecFgtsGrfp result other than -2, 1 and 0.
                                vrOcorrencia = "Resc.Mês Post.-Ausência de Selec.Resc.(rec.GFIP)"
                                iRet = fGravaOccor(3)
                                If iRet = -1 Then
                                    fGeraReg32I = -1
                                    GoTo sai_fGeraReg32I
                                End If
                            End If
                        End If
                    End If
                End If
            End If
        End If

        ' Exit movements (types CS, FS, IS, TS) are read over the same window and order as the
        ' entries, so again only the earliest row matters.
        strSql = "SELECT * FROM HIST_MOVIMENTACAO WHERE"
        strSql = strSql & " hmvCodPessoa=" & dsetrmo.Fields("rmtCodPessoa").Value
        strSql = strSql & " AND hmvDataMovimentacao <= " & oLib.CR_FormatData(CStr(dtFim), HSIS.BDClasse)
        strSql = strSql & " AND hmvDataMovimentacao >=" & oLib.CR_FormatData(DtInicio, HSIS.BDClasse)
        strSql = strSql & " AND (hmvTipoMovimentacao ='CS' OR hmvTipoMovimentacao ='FS'"
        strSql = strSql & " Or hmvTipoMovimentacao ='IS' OR hmvTipoMovimentacao ='TS')"
        strSql = strSql & " ORDER BY hmvDataMovimentacao ASC"
        ' The entry recordset is closed before it is replaced. Reassigning the variable without
        ' this step would leave the previous cursor open.
        If Not (rsLotacao Is Nothing) Then
            rsLotacao.Close()
            rsLotacao = Nothing
        End If
        rsLotacao = HSIS.BDConexao.Execute(strSql)

        ' Unlike the entry movements, any non-null exit code is written, whatever its value; only
        ' a null code is logged as an occurrence.
        If Not rsLotacao.EOF Then
            If Not VB6VariantMethods.IsNull6(rsLotacao.Fields("hmvCodMovimREMAG").Value) Then
                dd = VB6Methods.Format6(Day(rsLotacao.Fields("hmvDataMovimentacao").Value), "0#", 0, 0)
                mm = VB6Methods.Format6(Month(rsLotacao.Fields("hmvDataMovimentacao").Value), "0#", 0, 0)
                aa = Year(rsLotacao.Fields("hmvDataMovimentacao").Value)
                Reg32.sfp32DtMov = dd & mm & aa
                Reg32.sfp32CodMov = rsLotacao.Fields("hmvCodMovimREMAG").Value
                Reg32.sfp32IdRecFGTS = Space(1)
                iRet = fGeraReg32T()
                If iRet = -1 Then
                    fGeraReg32I = -1
                    GoTo sai_fGeraReg32I
                End If
            Else
                vrOcorrencia = "Movimentação sem código cadastrado"
                iRet = fGravaOccor(3)
                If iRet = -1 Then
                    fGeraReg32I = -1
                    GoTo sai_fGeraReg32I
                End If
            End If
        End If

        'Para trabalhadores comuns
        PassouAfast = False
        ' Pass 1 reads leave types '01', '03' and '04'. Pass 2 reads every type below '50' except
        ' those three and '10'. Pass 1 must run first because a type '04' written there sets
        ' PassouAfast for the type '12' rows of pass 2.
        For iCont = 1 To 2
            ' Both queries select leaves that overlap the window: the leave starts on or before
            ' dtFim and either returns on or after DtInicio or has no return date.
            If iCont = 1 Then
                'Verifica os afastamentos por -Doença, acidente do trabalho superior a 15 dias, 
                'cumprimento de Serviço Militar Obrigatório e Licença Maternidade
                strSql = "SELECT * FROM HIST_AFASTAMENTO WHERE"
                strSql = strSql & " hafCodPessoa=" & dsetrmo.Fields("rmtCodPessoa").Value
                strSql = strSql & " AND hafDataInicioAfast <= " & oLib.CR_FormatData(CStr(dtFim), HSIS.BDClasse)
                strSql = strSql & " AND (hafDataRetorno >=" & oLib.CR_FormatData(DtInicio, HSIS.BDClasse)
                strSql = strSql & " OR hafDataRetorno is Null)"
                strSql = strSql & " AND (hafTipoAfastamento='01' OR hafTipoAfastamento='03' OR hafTipoAfastamento='04')"
                strSql = strSql & " ORDER BY hafDataInicioAfast ASC"
            Else
                ' The '<50' test compares text, so it relies on the codes being two-digit strings;
                ' for example '12' passes and '55' does not.
                strSql = "SELECT * FROM HIST_AFASTAMENTO WHERE"
                strSql = strSql & " hafCodPessoa=" & dsetrmo.Fields("rmtCodPessoa").Value
                strSql = strSql & " AND hafDataInicioAfast <= " & oLib.CR_FormatData(CStr(dtFim), HSIS.BDClasse)
                strSql = strSql & " AND (hafDataRetorno >=" & oLib.CR_FormatData(DtInicio, HSIS.BDClasse)
                strSql = strSql & " OR hafDataRetorno is Null)"
                strSql = strSql & " AND hafTipoAfastamento<>'01'"
                strSql = strSql & " AND hafTipoAfastamento<>'03'"
                strSql = strSql & " AND hafTipoAfastamento<>'04'"
                strSql = strSql & " AND hafTipoAfastamento<>'10'"
                strSql = strSql & " AND hafTipoAfastamento<'50'"
                strSql = strSql & " ORDER BY hafDataInicioAfast ASC"
            End If

            ' Closes the recordset left by the exit-movement query or by the previous pass before
            ' running the new query.
            If Not (rsLotacao Is Nothing) Then
                rsLotacao.Close()
                rsLotacao = Nothing
            End If
            rsLotacao = HSIS.BDConexao.Execute(strSql)

            ' Each leave row falls into one of four cases. The first test checks whether the leave
            ' started before DtInicio, and the inner test checks whether it has no return or
            ' returns on or after dtFim. The dates are compared as "yyyy/mm/dd" strings, whose
            ' text order matches date order.
            While Not rsLotacao.EOF
                'Para os Afastamentos que NÃO tem data de Retorno
                'Ou que a data de Retorno está fora da Competência
                If VB6Methods.Format6(rsLotacao.Fields("hafDataInicioAfast").Value, "yyyy/mm/dd", 0, 0) < VB6Methods.Format6(DtInicio, "yyyy/mm/dd", 0, 0) Then

                    ' Case 1 covers a leave that started before the window and is still open at
                    ' its end. A record is written only when fVerifGrav approves the code.
                    If VB6VariantMethods.IsNull6(rsLotacao.Fields("hafDataRetorno").Value) _
                    Or VB6Methods.Format6(rsLotacao.Fields("hafDataRetorno").Value, "yyyy/mm/dd", 0, 0) >= VB6Methods.Format6(dtFim, "yyyy/mm/dd", 0, 0) Then

                        'Contempla a Exceção de Rescisão por Prorrogação do Contrato
                        If VB6VariantMethods.IsNull6(rsLotacao.Fields("hafCodAfastREMAG").Value) Then
                            vrOcorrencia = "Afastamento sem  código cadastrado"
                            iRet = fGravaOccor(3)
                            If iRet = -1 Then
                                fGeraReg32I = -1
                                GoTo sai_fGeraReg32I
                            End If
                            GoTo Proximo_Registro_Afastamento
                        End If

                        ' Only a result of 1 writes anything; any other value silently skips the
                        ' row.
                        i = fVerifGrav(rsLotacao.Fields("hafCodAfastREMAG"))
                        If i = 1 Then
                            ' A type '12' leave, written while no type '04' has been written yet,
                            ' first looks for a type '04' leave of this person that ended the day
                            ' before the '12' started.
                            If rsLotacao.Fields("hafTipoAfastamento").Value = "12" And PassouAfast = False Then

                                'Existem ''Lançamentos unitários'' para abrir as datas do Período 
                                strSql = "SELECT * FROM HIST_AFASTAMENTO WHERE"
                                ' The rows are sorted by start date in descending order, so the
                                ' nearest matching '04' is the one used, and only that one.
                                strSql = strSql & " hafCodPessoa=" & dsetrmo.Fields("rmtCodPessoa").Value
                                strSql = strSql & " AND hafTipoAfastamento='04'"
                                strSql = strSql & " AND hafDataInicioAfast < " & oLib.CR_FormatData(CStr(rsLotacao.Fields("hafDataInicioAfast").Value), HSIS.BDClasse)
                                strSql = strSql & " AND hafDataRetorno =" & oLib.CR_FormatData(CStr(VB6VariantMethods.DateAdd6("d", -1, rsLotacao.Fields("hafDataInicioAfast").Value)), HSIS.BDClasse)
                                strSql = strSql & " ORDER BY hafDataInicioAfast DESC"
                                If Not (rsLotacao1 Is Nothing) Then
                                    rsLotacao1.Close()
                                    rsLotacao1 = Nothing
                                End If
                                rsLotacao1 = HSIS.BDConexao.Execute(strSql)

                                ' When the adjoining '04' is found, its start and its return are
                                ' written as two records before the '12' itself. With no match,
                                ' only the '12' start is written.
                                If Not rsLotacao1.EOF Then
                                    ' A start record carries the day before the leave began. A
                                    ' leave starting on day 1 of a month therefore gets the last
                                    ' day of the previous month, because DateAdd6 rolls the date
                                    ' back.
                                    hafInicio = VB6VariantMethods.DateAdd6("d", -1, rsLotacao1.Fields("hafDataInicioAfast").Value)
                                    dd = VB6Methods.Format6(Day(hafInicio), "0#", 0, 0)
                                    mm = VB6Methods.Format6(Month(hafInicio), "0#", 0, 0)
                                    aa = Year(hafInicio)
                                    Reg32.sfp32DtMov = dd & mm & aa
                                    Reg32.sfp32CodMov = rsLotacao1.Fields("hafCodAfastREMAG").Value
                                    Reg32.sfp32IdRecFGTS = Space(1)
                                    iRet = fGeraReg32T()
                                    If iRet = -1 Then
                                        fGeraReg32I = -1
                                        GoTo sai_fGeraReg32I
                                    End If
                                    ' A return record uses the hafCodAfastRetREMAG code and the
                                    ' plain return date, with no one-day shift.
                                    dd = VB6Methods.Format6(Day(rsLotacao1.Fields("hafDataRetorno").Value), "0#", 0, 0)
                                    mm = VB6Methods.Format6(Month(rsLotacao1.Fields("hafDataRetorno").Value), "0#", 0, 0)
                                    aa = Year(rsLotacao1.Fields("hafDataRetorno").Value)
                                    Reg32.sfp32DtMov = dd & mm & aa
                                    ' This value is not checked for null before being stored,
                                    ' unlike hafCodAfastREMAG.
                                    Reg32.sfp32CodMov = rsLotacao1.Fields("hafCodAfastRetREMAG").Value
                                    Reg32.sfp32IdRecFGTS = Space(1)
                                    iRet = fGeraReg32T()
                                    If iRet = -1 Then
                                        fGeraReg32I = -1
                                        GoTo sai_fGeraReg32I
                                    End If
                                End If
                            End If

                            'Para os Afastamentos que TEM data de Retorno
                            'Entra como início sempre
                            hafInicio = VB6VariantMethods.DateAdd6("d", -1, rsLotacao.Fields("hafDataInicioAfast").Value)
                            ' Case 1 writes only a start record, because the leave has not
                            ' returned within the window.
                            dd = VB6Methods.Format6(Day(hafInicio), "0#", 0, 0)
                            mm = VB6Methods.Format6(Month(hafInicio), "0#", 0, 0)
                            aa = Year(hafInicio)
                            Reg32.sfp32DtMov = dd & mm & aa
                            Reg32.sfp32CodMov = rsLotacao.Fields("hafCodAfastREMAG").Value
                            Reg32.sfp32IdRecFGTS = Space(1)
                            iRet = fGeraReg32T()
                            If iRet = -1 Then
                                fGeraReg32I = -1
                                GoTo sai_fGeraReg32I
                            Else
                                ' Once a type '04' leave has been written, later type '12' rows in
                                ' either pass no longer look up an adjoining '04'.
                                If rsLotacao.Fields("hafTipoAfastamento").Value = "04" Then
                                    PassouAfast = True
                                End If
                            End If
                        End If
                    Else
                        'Somente para os afastamentos que terminaram dentro do período
                        'Grava sempre a Data de Inicío
                        If VB6VariantMethods.IsNull6(rsLotacao.Fields("hafCodAfastREMAG").Value) Then
                            vrOcorrencia = "Afastamento sem  código cadastrado"
                            iRet = fGravaOccor(3)
                            If iRet = -1 Then
                                fGeraReg32I = -1
                                GoTo sai_fGeraReg32I
                            End If
                            GoTo Proximo_Registro_Afastamento
                        End If

                        ' Case 2 covers a leave that started before the window but returned inside
                        ' it. fVerifGrav is not consulted, and both the start and return records
                        ' are written.
                        If rsLotacao.Fields("hafTipoAfastamento").Value = "12" And PassouAfast = False Then

                            'Existem ''Lançamentos unitários'' para abrir as datas do Período 
                            strSql = "SELECT * FROM HIST_AFASTAMENTO WHERE"
                            strSql = strSql & " hafCodPessoa=" & dsetrmo.Fields("rmtCodPessoa").Value
                            strSql = strSql & " AND hafTipoAfastamento='04'"
                            strSql = strSql & " AND hafDataInicioAfast < " & oLib.CR_FormatData(CStr(rsLotacao.Fields("hafDataInicioAfast").Value), HSIS.BDClasse)
                            strSql = strSql & " AND hafDataRetorno =" & oLib.CR_FormatData(CStr(VB6VariantMethods.DateAdd6("d", -1, rsLotacao.Fields("hafDataInicioAfast").Value)), HSIS.BDClasse)
                            strSql = strSql & " ORDER BY hafDataInicioAfast DESC"
                            If Not (rsLotacao1 Is Nothing) Then
                                rsLotacao1.Close()
                                rsLotacao1 = Nothing
                            End If
                            rsLotacao1 = HSIS.BDConexao.Execute(strSql)

                            If Not rsLotacao1.EOF Then
                                hafInicio = VB6VariantMethods.DateAdd6("d", -1, rsLotacao1.Fields("hafDataInicioAfast").Value)
                                dd = VB6Methods.Format6(Day(hafInicio), "0#", 0, 0)
                                mm = VB6Methods.Format6(Month(hafInicio), "0#", 0, 0)
                                aa = Year(hafInicio)
                                Reg32.sfp32DtMov = dd & mm & aa
                                Reg32.sfp32CodMov = rsLotacao1.Fields("hafCodAfastREMAG").Value
                                Reg32.sfp32IdRecFGTS = Space(1)
                                iRet = fGeraReg32T()
                                If iRet = -1 Then
                                    fGeraReg32I = -1
                                    GoTo sai_fGeraReg32I
                                End If
                                dd = VB6Methods.Format6(Day(rsLotacao1.Fields("hafDataRetorno").Value), "0#", 0, 0)
                                mm = VB6Methods.Format6(Month(rsLotacao1.Fields("hafDataRetorno").Value), "0#", 0, 0)
                                aa = Year(rsLotacao1.Fields("hafDataRetorno").Value)
                                Reg32.sfp32DtMov = dd & mm & aa
                                Reg32.sfp32CodMov = rsLotacao1.Fields("hafCodAfastRetREMAG").Value
                                Reg32.sfp32IdRecFGTS = Space(1)
                                iRet = fGeraReg32T()
                                If iRet = -1 Then
                                    fGeraReg32I = -1
                                    GoTo sai_fGeraReg32I
                                End If
                            End If
                        End If

                        'Entra como início sempre
                        hafInicio = VB6VariantMethods.DateAdd6("d", -1, rsLotacao.Fields("hafDataInicioAfast").Value)
                        ' The start date is shifted back one day even though it falls before
                        ' DtInicio, so this record can carry a date outside the window.
                        dd = VB6Methods.Format6(Day(hafInicio), "0#", 0, 0)
                        mm = VB6Methods.Format6(Month(hafInicio), "0#", 0, 0)
                        aa = Year(hafInicio)
                        Reg32.sfp32DtMov = dd & mm & aa
                        Reg32.sfp32CodMov = rsLotacao.Fields("hafCodAfastREMAG").Value
                        Reg32.sfp32IdRecFGTS = Space(1)
                        iRet = fGeraReg32T()
                        If iRet = -1 Then
                            fGeraReg32I = -1
                            GoTo sai_fGeraReg32I
                        End If
                        ' The return date here is known to be non-null and earlier than dtFim,
                        ' since the branch was chosen on that condition.
                        dd = VB6Methods.Format6(Day(rsLotacao.Fields("hafDataRetorno").Value), "0#", 0, 0)
                        mm = VB6Methods.Format6(Month(rsLotacao.Fields("hafDataRetorno").Value), "0#", 0, 0)
                        aa = Year(rsLotacao.Fields("hafDataRetorno").Value)
                        Reg32.sfp32DtMov = dd & mm & aa
                        Reg32.sfp32CodMov = rsLotacao.Fields("hafCodAfastRetREMAG").Value
                        Reg32.sfp32IdRecFGTS = Space(1)
                        iRet = fGeraReg32T()
                        If iRet = -1 Then
                            fGeraReg32I = -1
                            GoTo sai_fGeraReg32I
                        Else
                            ' PassouAfast is set only after both the start and return records have
                            ' been written successfully.
                            If rsLotacao.Fields("hafTipoAfastamento").Value = "04" Then
                                PassouAfast = True
                            End If
                        End If
                    End If

                Else
                    ' Case 3 covers a leave that started on or after DtInicio and is still open at
                    ' dtFim. It follows the same steps as case 1, but without the fVerifGrav
                    ' check.
                    If VB6VariantMethods.IsNull6(rsLotacao.Fields("hafDataRetorno").Value) _
                   Or VB6Methods.Format6(rsLotacao.Fields("hafDataRetorno").Value, "yyyy/mm/dd", 0, 0) >= VB6Methods.Format6(dtFim, "yyyy/mm/dd", 0, 0) Then

                        'Contempla a Exceção de Rescisão por Prorrogação do Contrato
                        If VB6VariantMethods.IsNull6(rsLotacao.Fields("hafCodAfastREMAG").Value) Then
                            vrOcorrencia = "Afastamento sem  código cadastrado"
                            iRet = fGravaOccor(3)
                            If iRet = -1 Then
                                fGeraReg32I = -1
                                GoTo sai_fGeraReg32I
                            End If
                            GoTo Proximo_Registro_Afastamento
                        End If

                        ' The same adjoining-'04' lookup as in the other cases, keyed on the day
                        ' before this leave's start.
                        If rsLotacao.Fields("hafTipoAfastamento").Value = "12" And PassouAfast = False Then
                            'Existem ''Lançamentos unitários'' para abrir as datas do Período 
                            strSql = "SELECT * FROM HIST_AFASTAMENTO WHERE"
                            strSql = strSql & " hafCodPessoa=" & dsetrmo.Fields("rmtCodPessoa").Value
                            strSql = strSql & " AND hafTipoAfastamento='04'"
                            strSql = strSql & " AND hafDataInicioAfast < " & oLib.CR_FormatData(CStr(rsLotacao.Fields("hafDataInicioAfast").Value), HSIS.BDClasse)
                            strSql = strSql & " AND hafDataRetorno =" & oLib.CR_FormatData(CStr(VB6VariantMethods.DateAdd6("d", -1, rsLotacao.Fields("hafDataInicioAfast").Value)), HSIS.BDClasse)
                            strSql = strSql & " ORDER BY hafDataInicioAfast DESC"
                            If Not (rsLotacao1 Is Nothing) Then
                                rsLotacao1.Close()
                                rsLotacao1 = Nothing
                            End If
                            rsLotacao1 = HSIS.BDConexao.Execute(strSql)

                            If Not rsLotacao1.EOF Then
                                hafInicio = VB6VariantMethods.DateAdd6("d", -1, rsLotacao1.Fields("hafDataInicioAfast").Value)
                                dd = VB6Methods.Format6(Day(hafInicio), "0#", 0, 0)
                                mm = VB6Methods.Format6(Month(hafInicio), "0#", 0, 0)
                                aa = Year(hafInicio)
                                Reg32.sfp32DtMov = dd & mm & aa
                                Reg32.sfp32CodMov = rsLotacao1.Fields("hafCodAfastREMAG").Value
                                Reg32.sfp32IdRecFGTS = Space(1)
                                iRet = fGeraReg32T()
                                If iRet = -1 Then
                                    fGeraReg32I = -1
                                    GoTo sai_fGeraReg32I
                                End If
                                dd = VB6Methods.Format6(Day(rsLotacao1.Fields("hafDataRetorno").Value), "0#", 0, 0)
                                mm = VB6Methods.Format6(Month(rsLotacao1.Fields("hafDataRetorno").Value), "0#", 0, 0)
                                aa = Year(rsLotacao1.Fields("hafDataRetorno").Value)
                                Reg32.sfp32DtMov = dd & mm & aa
                                Reg32.sfp32CodMov = rsLotacao1.Fields("hafCodAfastRetREMAG").Value
                                Reg32.sfp32IdRecFGTS = Space(1)
                                iRet = fGeraReg32T()
                                If iRet = -1 Then
                                    fGeraReg32I = -1
                                    GoTo sai_fGeraReg32I
                                End If
                            End If
                        End If

                        'Para os Afastamentos que TEM data de Retorno
                        'Entra como início sempre
                        hafInicio = VB6VariantMethods.DateAdd6("d", -1, rsLotacao.Fields("hafDataInicioAfast").Value)
                        ' Only the start record is written, since the leave is still open at the
                        ' end of the window.
                        dd = VB6Methods.Format6(Day(hafInicio), "0#", 0, 0)
                        mm = VB6Methods.Format6(Month(hafInicio), "0#", 0, 0)
                        aa = Year(hafInicio)
                        Reg32.sfp32DtMov = dd & mm & aa
                        Reg32.sfp32CodMov = rsLotacao.Fields("hafCodAfastREMAG").Value
                        Reg32.sfp32IdRecFGTS = Space(1)
                        iRet = fGeraReg32T()
                        If iRet = -1 Then
                            fGeraReg32I = -1
                            GoTo sai_fGeraReg32I
                        Else
                            ' Marks that a type '04' has been written, so that later '12' rows
                            ' skip the lookup.
                            If rsLotacao.Fields("hafTipoAfastamento").Value = "04" Then
                                PassouAfast = True
                            End If
                        End If

                    Else

                        'Somente para os afastamentos que terminaram dentro do período
                        'Grava sempre a Data de Inicío
                        If VB6VariantMethods.IsNull6(rsLotacao.Fields("hafCodAfastREMAG").Value) Then
                            ' Case 4 covers a leave that both started and returned inside the
                            ' window. There is no type '12' lookup here, and start and return
                            ' records are written.
                            vrOcorrencia = "Afastamento sem  código cadastrado"
                            iRet = fGravaOccor(3)
                            If iRet = -1 Then
                                fGeraReg32I = -1
                                GoTo sai_fGeraReg32I
                            End If
                            GoTo Proximo_Registro_Afastamento
                        End If

                        'Entra como início sempre
                        hafInicio = VB6VariantMethods.DateAdd6("d", -1, rsLotacao.Fields("hafDataInicioAfast").Value)
                        ' Start date minus one day. A leave starting on day 10 is recorded with
                        ' day 9 of the same month.
                        dd = VB6Methods.Format6(Day(hafInicio), "0#", 0, 0)
                        mm = VB6Methods.Format6(Month(hafInicio), "0#", 0, 0)
                        aa = Year(hafInicio)
                        Reg32.sfp32DtMov = dd & mm & aa
                        Reg32.sfp32CodMov = rsLotacao.Fields("hafCodAfastREMAG").Value
                        Reg32.sfp32IdRecFGTS = Space(1)
                        iRet = fGeraReg32T()
                        If iRet = -1 Then
                            fGeraReg32I = -1
                            GoTo sai_fGeraReg32I
                        End If
                        ' The return record follows the start record, so the pair is written in
                        ' date order for each leave.
                        dd = VB6Methods.Format6(Day(rsLotacao.Fields("hafDataRetorno").Value), "0#", 0, 0)
                        mm = VB6Methods.Format6(Month(rsLotacao.Fields("hafDataRetorno").Value), "0#", 0, 0)
                        aa = Year(rsLotacao.Fields("hafDataRetorno").Value)
                        Reg32.sfp32DtMov = dd & mm & aa
                        Reg32.sfp32CodMov = rsLotacao.Fields("hafCodAfastRetREMAG").Value
                        Reg32.sfp32IdRecFGTS = Space(1)
                        iRet = fGeraReg32T()
                        If iRet = -1 Then
                            fGeraReg32I = -1
                            GoTo sai_fGeraReg32I
                        Else
                            If rsLotacao.Fields("hafTipoAfastamento").Value = "04" Then
                                PassouAfast = True
                            End If
                        End If
                    End If
                End If
' A row with a missing leave code jumps here, so the cursor still advances and the loop cannot get
' stuck on that row.
Proximo_Registro_Afastamento:
                rsLotacao.MoveNext()
            End While
        Next
        ' Reached only after both passes finish; every failure has already jumped past this line
        ' with -1.
        fGeraReg32I = 0
sai_fGeraReg32I:
        ' Shared cleanup for success, failure and the error handler. rsLotacao1 may still be
        ' Nothing if no type '12' lookup ran, which is why it is tested before Close.
        If Not (rsLotacao Is Nothing) Then
            rsLotacao.Close()
        End If
        rsLotacao = Nothing
        If Not (rsLotacao1 Is Nothing) Then
            rsLotacao1.Close()
        End If
        rsLotacao1 = Nothing
        strSql = ""
        Exit Function

TrataErro:
        ' The choice depends on the value CR_TrataErros returns for the error number and
        ' description, tagged with the "Reg32I" context text.
        Select Case oErr.CR_TrataErros(VB.Err.Number, VB.Err.Description, 0, "Geração Sefip - Reg32I")
            Case 4
                ' A result of 4 re-executes the statement that raised the error.
                Resume
            Case 5
                ' A result of 5 continues with the statement after the one that failed, leaving
                ' any value it was meant to assign unset.
                Resume Next
        End Select
        ' Any other result marks failure and goes to cleanup, so the recordsets are still closed.
        fGeraReg32I = -1
        Resume sai_fGeraReg32I
    End Function


End Class
