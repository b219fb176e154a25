' Writes the register 32 movement entries for one worker, the current row of dsetrmo, over the
' period DtInicio to dtFim. Each event found fills Reg32's date, code and indicator fields and is
' then passed to fGeraReg32T, and data problems are logged by setting vrOcorrencia and calling
' fGravaOccor(3). Control first passes a series of gates: a checkbox, the worker category, the
' collection code and zero remuneration. Each gate returns 0 without writing anything. Then come
' the first entry movement, then either the rescission in dsetpff or the first exit movement, then
' every absence that overlaps the period, read in two query passes. All exits, including errors
' that are not recovered, go through Fim_Rotina, which closes both recordsets.
Imports VBLibrary.VB6Methods
Imports VBLibrary.VB6VariantMethods

Partial Class f77Gfip8
    Inherits VBLibrary.VB6Form

    ''' <summary>
    ''' Returns a Short status instead of raising. 0 means the worker was processed or skipped on
    ''' purpose, and -1 means a helper reported failure or the error handler gave up. Records
    ''' already written by earlier fGeraReg32T calls are not undone here when a later step fails.
    ''' </summary>
    Private Function fGeraReg32I() As Short
        Dim vpi As String
        ' rs holds several results in turn: the entry movements, then the exit movements, then
        ' each pass of absences. rsAfast holds only the lookup for a linked type 04 absence.
        Dim rs As ADODB.Recordset
        Dim rsAfast As ADODB.Recordset
        Dim vdta As String
        ' vExist is reused for the status of every helper call. Each value is tested right after
        ' its call and is never read later.
        Dim vExist As Short
        Dim vRetErro As Short
        Dim HistVinc As Short, vAfast04 As Boolean, vdtTransfFilin As String
        ' x holds the rescission competence as a six-digit year-month number. Because x is an
        ' Integer, the text built for it is converted to a number before it is compared with
        ' llCompetencia and compet_post.
        Dim x As Integer

        ' Any runtime error, including a failed Execute on the connection, jumps to Erro_Cad,
        ' which chooses to retry, skip or fail to cleanup.
        On Error GoTo Erro_Cad

        vpi = ""
        ' When this checkbox is ticked (Value 1), no register 32 entries are produced. The
        ' function returns 0 by falling through to Fim_Rotina without running any query.
        If chkRec13Sal.Value = 1 Then
            fGeraReg32I = 0
        Else
            ' Only the worker categories listed here are processed, and any other category goes to
            ' Case Else and returns 0. Trim lets a value padded with spaces, such as "01 ", still
            ' match.
            Select Case Trim(CategTrab)
                Case "01", "02", "03", "04", "05", "06", "07", _
    "11", "12", "19", "20", "21", "26" 'Proibição de recolher FGTS
                    'só desconsidera os funcionários nas rubricas,
                    'se utiliza a competência do txt-rubricas e
                    'se não utiliza conforme T.I. e 3.3.1.5
                    Select Case txCodRec.Text
                        ' These collection codes exclude the worker entirely. The function returns
                        ' 0 before any query, so no movement, rescission or absence is reported
                        ' for them.
                        Case "145", "307", "317", "327", "337", "345"
                            fGeraReg32I = 0
                        Case Else
                            ' When RemSem13 and Rem13 are both exactly 0, the worker is skipped. A
                            ' nonzero value in either one lets all the event stages below run.
                            If RemSem13 = 0 And _
                            Rem13 = 0 Then
                                fGeraReg32I = 0
                            Else

                                ' Stage one selects the entry movements (types CE, FE, IE and TE)
                                ' of this person, dated from DtInicio to dtFim inclusive, oldest
                                ' first. CR_FormatData formats both bounds for the database class
                                ' in use. The person code is concatenated without quotes, so it
                                ' must be numeric for the SQL text to parse.
                                vpi = "SELECT * FROM HIST_MOVIMENTACAO WHERE"
                                vpi = vpi & " hmvCodPessoa=" & dsetrmo.Fields("rmtCodPessoa").Value
                                vpi = vpi & " AND hmvDataMovimentacao <= " & CR77Lib.oLib.CR_FormatData(dtFim, CR77LibLogin.HSIS.BDClasse)
                                vpi = vpi & " AND hmvDataMovimentacao >=" & CR77Lib.oLib.CR_FormatData(DtInicio, CR77LibLogin.HSIS.BDClasse)
                                vpi = vpi & " AND (hmvTipoMovimentacao ='CE' OR hmvTipoMovimentacao ='FE'"
                                vpi = vpi & " Or hmvTipoMovimentacao ='IE' OR hmvTipoMovimentacao ='TE')"

                                vpi = vpi & " ORDER BY hmvDataMovimentacao ASC"
                                ' rs stays open after this call. It is closed just before it is
                                ' given the next query result, or at Fim_Rotina.
                                rs = CR77LibLogin.HSIS.BDConexao.Execute(vpi)
                                ' Only the first, earliest entry movement is examined, and later
                                ' entries in the same period are ignored. An empty result just
                                ' moves on to the rescission stage.
                                If Not rs.EOF Then
                                    If Not IsNull6(rs.Fields("hmvCodMovimREMAG").Value) Then
                                        ' An entry is reported only when its code is N3. An entry
                                        ' with any other code, or with a null code, produces
                                        ' neither a record nor an occurrence.
                                        If Trim(rs.Fields("hmvCodMovimREMAG").Value) = "N3" Then
                                            ' Movement dates are built as ddmmyyyy: the day and
                                            ' the month are padded to two digits with "0#", and
                                            ' the year is not padded. For example, day 5 of month
                                            ' 3 gives "05" & "03" followed by the four-digit year.
                                            ' The same pattern is repeated for every record below.
                                            dd = Format6(Microsoft.VisualBasic.Day(rs.Fields("hmvDataMovimentacao").Value), "0#")
                                            mm = Format6(Microsoft.VisualBasic.Month(rs.Fields("hmvDataMovimentacao").Value), "0#")
                                            aa = Microsoft.VisualBasic.Year(rs.Fields("hmvDataMovimentacao").Value)

                                            ' The code assigns all three Reg32 fields before each
                                            ' fGeraReg32T call in this function, so no date, code
                                            ' or indicator from an earlier event is left over for
                                            ' the next one.
                                            Reg32.sfp32DtMov = dd & mm & aa
                                            Reg32.sfp32CodMov = rs.Fields("hmvCodMovimREMAG").Value
                                            Reg32.sfp32IdRecFGTS = Space(1)
                                            'Grava o registro 32 com o tipo 'T'
                                            vExist = fGeraReg32T()
                                            ' A -1 from fGeraReg32T ends the whole worker with -1.
                                            ' Every later fGeraReg32T and fGravaOccor call is
                                            ' checked the same way and jumps straight to cleanup.
                                            If vExist = -1 Then
                                                fGeraReg32I = -1
                                                GoTo Fim_Rotina
                                            End If
                                        End If
                                    End If
                                End If
                                ' Stage two reads the rescission row in dsetpff, and only when
                                ' that row exists and has a rescission date. Each path through
                                ' this stage that handles the rescission jumps to Hist_Afast, so
                                ' the exit-movement query is skipped for it.
                                If dsetpff.EOF = False Then
                                    If Not IsNull6(dsetpff.Fields("pffDtRescisao").Value) Then
                                        ' The year text is followed by the month padded to two
                                        ' digits, and the result is converted to a number. For
                                        ' example, year yyyy and month 3 give yyyy03. The zero
                                        ' padding keeps every value at six digits, so months 3 and
                                        ' 10 compare in the right order.
                                        x = CStr(Microsoft.VisualBasic.Year(dsetpff.Fields("pffDtRescisao").Value)) & Format6(Microsoft.VisualBasic.Month(dsetpff.Fields("pffDtRescisao").Value), "0#")
                                        ' A rescission in the current competence or earlier is
                                        ' reported here. One that falls exactly in compet_post
                                        ' goes to the ElseIf further down. Any other later
                                        ' competence falls through to the exit-movement query.
                                        If x <= llCompetencia Then
                                            If Not IsNull6(dsetpff.Fields("pffFGTSCausaResc").Value) Then
                                                dd = Format6(Microsoft.VisualBasic.Day(dsetpff.Fields("pffDtRescisao").Value), "0#")
                                                mm = Format6(Microsoft.VisualBasic.Month(dsetpff.Fields("pffDtRescisao").Value), "0#")
                                                aa = Microsoft.VisualBasic.Year(dsetpff.Fields("pffDtRescisao").Value)

                                                Reg32.sfp32DtMov = dd & mm & aa
                                                Reg32.sfp32CodMov = dsetpff.Fields("pffFGTSCausaResc").Value
                                                ' A cause whose first character is I, or a cause
                                                ' equal to L, goes through the check on
                                                ' fRecFgtsGrfp. Any other cause gets a blank
                                                ' indicator in the Else below and is written with no
                                                ' occurrence.
                                                If Strings.Left(Trim(dsetpff.Fields("pffFGTSCausaResc").Value), 1) = "I" Or _
                                                    Trim(dsetpff.Fields("pffFGTSCausaResc").Value) = "L" Then
                                                    ' This call passes mode 2, while the compet_post
                                                    ' branch passes mode 1. Here -2 aborts and 1 selects
                                                    ' the message for a complemented rescission. Any
                                                    ' other value selects the standard message. Both
                                                    ' non-failing outcomes set the indicator to S.
                                                    vExist = fRecFgtsGrfp(dsetrmo.Fields("rmtCodPessoa").Value, 2)
                                                    If vExist = -2 Then
                                                        fGeraReg32I = -1
                                                        GoTo Fim_Rotina
                                                    End If
                                                    If vExist = 1 Then
                                                        Reg32.sfp32IdRecFGTS = "S"
                                                        vrOcorrencia = "RESC.COMPL.-ASSUMIDO REC. VIA GRFC, CONFIRA"
                                                        ' The movement date is replaced only when
                                                        ' chkInfDtRescisao is unticked and the rescission
                                                        ' competence is strictly earlier than llCompetencia.
                                                        ' The new date is read from vdta after the
                                                        ' fBuscaPagResc call. A rescission in the current
                                                        ' competence keeps its own date.
                                                        If chkInfDtRescisao.Value = 0 And _
                                                           x < llCompetencia Then
                                                            'Busca a data de pagamento da rescisao que vier do GPQ
                                                            vExist = fBuscaPagResc(dsetrmo.Fields("rmtCodPessoa").Value, vdta)
                                                            ' vdta is a String, so Day, Month and Year convert
                                                            ' it to a date here. The text left in it by
                                                            ' fBuscaPagResc has to be a date that can be parsed.
                                                            dd = Format6(Microsoft.VisualBasic.Day(vdta), "0#")
                                                            mm = Format6(Microsoft.VisualBasic.Month(vdta), "0#")
                                                            aa = Microsoft.VisualBasic.Year(vdta)
                                                            Reg32.sfp32DtMov = dd & mm & aa
                                                        End If
                                                    Else
                                                        Reg32.sfp32IdRecFGTS = "S"
                                                        vrOcorrencia = "Resc.Causa I1,I2,I3,I4,I5 ou L -Rec. via GRFC"
                                                    End If
                                                    vExist = fGravaOccor(3)
                                                    If vExist = -1 Then
                                                        fGeraReg32I = -1
                                                        GoTo Fim_Rotina
                                                    End If
                                                Else
                                                    ' A non-I/L cause keeps the rescission date and
                                                    ' cause code set above and writes them with a blank
                                                    ' indicator. No occurrence is logged.
                                                    Reg32.sfp32IdRecFGTS = Space(1)
                                                End If
                                                'Grava o registro 32 com o tipo 'T'
                                                vExist = fGeraReg32T()
                                                If vExist = -1 Then
                                                    fGeraReg32I = -1
                                                    GoTo Fim_Rotina
                                                End If
                                                ' IdMovDef is set only here, after a rescission
                                                ' record in this branch has been written without
                                                ' error. The compet_post branch and the other stages
                                                ' leave it unchanged.
                                                IdMovDef = True
                                            Else
                                                ' A rescission date with no cause gives an
                                                ' occurrence and no register entry. It still skips
                                                ' the exit-movement query through the jump below.
                                                vrOcorrencia = "Rescisão sem Motivo Cadastrado"
                                                vExist = fGravaOccor(3)
                                                If vExist = -1 Then
                                                    fGeraReg32I = -1
                                                    GoTo Fim_Rotina
                                                End If
                                            End If
                                            ' Every outcome of the current-or-earlier case ends
                                            ' here, so absences are still processed after any
                                            ' rescission reported in this branch.
                                            GoTo Hist_Afast
                                        ElseIf x = compet_post Then
                                            If Not IsNull6(dsetpff.Fields("pffFGTSCausaResc").Value) Then
                                                If Strings.Left(Trim(dsetpff.Fields("pffFGTSCausaResc").Value), 1) = "I" Or _
                                                    Trim(dsetpff.Fields("pffFGTSCausaResc").Value) = "L" Then
                                                    'relato erro: recuperação indevida em
                                                    'rescisões efetuadas no mês seguinte
                                                    'os fgts apurado é recuperado na própria competência
                                                    'pois a recuperação é considerada retroativa
                                                    vExist = fRecFgtsGrfp(dsetrmo.Fields("rmtCodPessoa").Value, 1)
                                                    ' For mode 1, -2 aborts. 1 logs an occurrence and
                                                    ' then writes the rescission record with indicator
                                                    ' S. 0, and any other value, only log their own
                                                    ' message and write no register entry.
                                                    If vExist = -2 Then
                                                        fGeraReg32I = -1
                                                        GoTo Fim_Rotina
                                                    End If
                                                    If vExist = 1 Then
                                                        vrOcorrencia = "Resc.Mês Post.-Rec. efetuado via GRFC"
                                                        vExist = fGravaOccor(3)
                                                        If vExist = -1 Then
                                                            fGeraReg32I = -1
                                                            GoTo Fim_Rotina
                                                        End If
                                                        ' CDate converts the field explicitly before the
                                                        ' date is split. The pieces form the ddmmyyyy
                                                        ' movement date in the same way as in stage one.
                                                        dd = Format6(Microsoft.VisualBasic.Day(CDate(dsetpff.Fields("pffDtRescisao").Value)), "0#")
                                                        mm = Format6(Microsoft.VisualBasic.Month(CDate(dsetpff.Fields("pffDtRescisao").Value)), "0#")
                                                        aa = Microsoft.VisualBasic.Year(CDate(dsetpff.Fields("pffDtRescisao").Value))

                                                        Reg32.sfp32DtMov = dd & mm & aa
                                                        Reg32.sfp32CodMov = dsetpff.Fields("pffFGTSCausaResc").Value
                                                        ' The record is written only after its occurrence
                                                        ' has been logged successfully, which is the reverse
                                                        ' of the stage-one order, where no occurrence is
                                                        ' involved.
                                                        Reg32.sfp32IdRecFGTS = "S"
                                                        'Grava o registro 32 com o tipo 'T'
                                                        vExist = fGeraReg32T()
                                                        If vExist = -1 Then
                                                            fGeraReg32I = -1
                                                            GoTo Fim_Rotina
                                                        End If
                                                    ElseIf vExist = 0 Then
                                                        ' With 0 the message is logged and nothing is
                                                        ' written to register 32 for this rescission.
                                                        vrOcorrencia = "Resc.Mês Post.-Rec. será efetuado via GFIP"
                                                        vExist = fGravaOccor(3)
                                                        If vExist = -1 Then
                                                            fGeraReg32I = -1
                                                            GoTo Fim_Rotina
                                                        End If
                                                    Else
                                                        ' Any value other than -2, 1 or 0 ends here, again
                                                        ' with an occurrence only.
                                                        vrOcorrencia = "Resc.Mês Post.-Ausência de Selec.Resc.(rec.GFIP)"
                                                        vExist = fGravaOccor(3)
                                                        If vExist = -1 Then
                                                            fGeraReg32I = -1
                                                            GoTo Fim_Rotina
                                                        End If
                                                    End If
                                                    ' All three compet_post outcomes skip the
                                                    ' exit-movement query, including the two that write
                                                    ' no record.
                                                    GoTo Hist_Afast
                                                End If
                                            End If
                                        End If
                                    End If
                                End If
                                ' Stage three runs only when no rescission was handled above. It
                                ' selects the exit movements (types CS, FS, IS and TS) in the
                                ' period, oldest first, and uses only the first row.
                                vpi = "SELECT * FROM HIST_MOVIMENTACAO WHERE"
                                vpi = vpi & " hmvCodPessoa=" & dsetrmo.Fields("rmtCodPessoa").Value
                                vpi = vpi & " AND hmvDataMovimentacao <= " & CR77Lib.oLib.CR_FormatData(dtFim, CR77LibLogin.HSIS.BDClasse)
                                vpi = vpi & " AND hmvDataMovimentacao >=" & CR77Lib.oLib.CR_FormatData(DtInicio, CR77LibLogin.HSIS.BDClasse)
                                vpi = vpi & " AND (hmvTipoMovimentacao ='CS' OR hmvTipoMovimentacao ='FS'"
                                vpi = vpi & " Or hmvTipoMovimentacao ='IS' OR hmvTipoMovimentacao ='TS')"

                                vpi = vpi & " ORDER BY hmvDataMovimentacao ASC"
                                ' The entry-movement recordset is still open at this point, so it
                                ' is closed before rs is given the new result.
                                If Not rs Is Nothing Then rs.Close()
                                rs = Nothing
                                rs = CR77LibLogin.HSIS.BDConexao.Execute(vpi)
                                If Not rs.EOF Then
                                    ' Unlike entries, any exit code that is not null is reported,
                                    ' not only N3. A null code becomes an occurrence instead of a
                                    ' record.
                                    If Not IsNull6(rs.Fields("hmvCodMovimREMAG").Value) Then
                                        dd = Format6(Microsoft.VisualBasic.Day(rs.Fields("hmvDataMovimentacao").Value), "0#")
                                        mm = Format6(Microsoft.VisualBasic.Month(rs.Fields("hmvDataMovimentacao").Value), "0#")
                                        aa = Microsoft.VisualBasic.Year(rs.Fields("hmvDataMovimentacao").Value)

                                        Reg32.sfp32DtMov = dd & mm & aa
                                        Reg32.sfp32CodMov = rs.Fields("hmvCodMovimREMAG").Value
                                        Reg32.sfp32IdRecFGTS = Space(1)
                                        'Grava o registro 32 com o tipo 'T'
                                        vExist = fGeraReg32T()
                                        If vExist = -1 Then
                                            fGeraReg32I = -1
                                            GoTo Fim_Rotina
                                        End If
                                    Else
                                        vrOcorrencia = "Movimentação sem código cadastrado"
                                        vExist = fGravaOccor(3)
                                        If vExist = -1 Then
                                            fGeraReg32I = -1
                                            GoTo Fim_Rotina
                                        End If
                                    End If
                                End If

' Stage four is reached by falling through or by the rescission jumps. rs may still hold either
' movement recordset, and the pass loop closes it before its first query.
Hist_Afast:
                                ' vAfast04 is reset once, before both passes. A type 04 absence
                                ' handled in pass 1 therefore still turns off the linked 04 lookup
                                ' for type 12 absences in pass 2.
                                vAfast04 = False
                                ' Pass 1 reads absences of types 01, 03 and 04, and pass 2 reads
                                ' the remaining types. Because 04 is read first, vAfast04 can be
                                ' set before any type 12 is met.
                                For HistVinc = 1 To 2
                                    If HistVinc = 1 Then
                                        ' An absence overlaps the period when it starts on or
                                        ' before dtFim and either returns on or after DtInicio or
                                        ' has no return date. Both passes use this overlap test.
                                        vpi = "SELECT * FROM HIST_AFASTAMENTO WHERE"
                                        vpi = vpi & " hafCodPessoa=" & dsetrmo.Fields("rmtCodPessoa").Value
                                        vpi = vpi & " AND hafDataInicioAfast <= " & CR77Lib.oLib.CR_FormatData(dtFim, CR77LibLogin.HSIS.BDClasse)
                                        vpi = vpi & " AND (hafDataRetorno >=" & CR77Lib.oLib.CR_FormatData(DtInicio, CR77LibLogin.HSIS.BDClasse)
                                        vpi = vpi & " OR hafDataRetorno is Null)"
                                        ' Pass 1 is limited to these three types, ordered by start
                                        ' date, so the absences are visited in time order.
                                        vpi = vpi & " AND (hafTipoAfastamento='01' OR hafTipoAfastamento='03' OR hafTipoAfastamento='04')"
                                        vpi = vpi & " ORDER BY hafDataInicioAfast ASC"
                                    Else
                                        vpi = "SELECT * FROM HIST_AFASTAMENTO WHERE"
                                        vpi = vpi & " hafCodPessoa=" & dsetrmo.Fields("rmtCodPessoa").Value
                                        vpi = vpi & " AND hafDataInicioAfast <= " & CR77Lib.oLib.CR_FormatData(dtFim, CR77LibLogin.HSIS.BDClasse)
                                        vpi = vpi & " AND (hafDataRetorno >=" & CR77Lib.oLib.CR_FormatData(DtInicio, CR77LibLogin.HSIS.BDClasse)
                                        vpi = vpi & " OR hafDataRetorno is Null)"
                                        vpi = vpi & " AND hafTipoAfastamento<>'01'" 'afastamento temporario: não recolhe
                                        vpi = vpi & " AND hafTipoAfastamento<>'03'" 'diretor presidente: FGTS
                                        vpi = vpi & " AND hafTipoAfastamento<>'04'" 'org internacionais: FGTS-já tratado no HistVinc=1
                                        vpi = vpi & " AND hafTipoAfastamento<>'10'" 'enquadr/ LC 110-já fica sem código afast FGTS
                                        ' This is a text comparison of the type code, so with
                                        ' two-digit codes it keeps types below 50. Together with
                                        ' the exclusions above, pass 2 covers every type under 50
                                        ' except 01, 03, 04 and 10.
                                        vpi = vpi & " AND hafTipoAfastamento<'50'"
                                        vpi = vpi & " ORDER BY hafDataInicioAfast ASC"
                                    End If

                                    ' This closes the previous content of rs: a movement recordset
                                    ' on pass 1, or the pass-1 absences on pass 2. Each pass then
                                    ' reads only its own result.
                                    If Not rs Is Nothing Then rs.Close()
                                    rs = Nothing
                                    rs = CR77LibLogin.HSIS.BDConexao.Execute(vpi)
                                    ' Every overlapping absence is visited in start order. Four
                                    ' branches follow, chosen by whether the absence began before
                                    ' DtInicio and whether it still covers dtFim.
                                    Do While Not rs.EOF
                                        ' The dates are compared as "yyyy/mm/dd" strings. These
                                        ' sort in date order because every part is zero-padded and
                                        ' runs from the largest unit to the smallest. True here
                                        ' means the absence began before the period.
                                        If Format6(rs.Fields("hafDataInicioAfast").Value, "yyyy/mm/dd") < Format6(DtInicio, "yyyy/mm/dd") Then
                                            ' A missing return date, or a return on or after
                                            ' dtFim, means the absence still covers the end of the
                                            ' period. In that case only its start is reported, and
                                            ' no return record is written.
                                            If IsNull6(rs.Fields("hafDataRetorno").Value) Or _
                                                Format6(rs.Fields("hafDataRetorno").Value, "yyyy/mm/dd") >= Format6(dtFim, "yyyy/mm/dd") Then
                                                ' In all four branches, a missing absence code gives
                                                ' an occurrence and no record for that absence.
                                                If IsNull6(rs.Fields("hafCodAfastREMAG").Value) Then
                                                    vrOcorrencia = "Afastamento sem  código cadastrado"
                                                    vExist = fGravaOccor(3)
                                                    If vExist = -1 Then
                                                        fGeraReg32I = -1
                                                        GoTo Fim_Rotina
                                                    End If
                                                Else
                                                    ' This branch covers an absence that began before
                                                    ' the period and runs past its end, and only here is
                                                    ' the start reported conditionally. fVerifGrav must
                                                    ' return 1 for this absence. Any other result writes
                                                    ' nothing for it and moves to the next row.
                                                    Select Case fVerifGrav(rs.Fields("hafCodAfastREMAG").Value)
                                                        Case 1
                                                            ' For a type 12 absence, while no type 04 has been
                                                            ' reported yet, the code looks for a type 04 absence
                                                            ' that ended the day before this one began. Its
                                                            ' start and return are written first.
                                                            If rs.Fields("hafTipoAfastamento").Value = "12" And _
                                                                vAfast04 = False Then
                                                                vpi = "SELECT * FROM HIST_AFASTAMENTO WHERE"
                                                                vpi = vpi & " hafCodPessoa=" & dsetrmo.Fields("rmtCodPessoa").Value
                                                                vpi = vpi & " AND hafTipoAfastamento='04'"
                                                                vpi = vpi & " AND hafDataInicioAfast < " & CR77Lib.oLib.CR_FormatData(rs.Fields("hafDataInicioAfast").Value, CR77LibLogin.HSIS.BDClasse)
                                                                ' The return date must match exactly. For example, a
                                                                ' type 12 starting on day 10 matches only a 04 whose
                                                                ' return is day 9 of the same month. DESC ordering
                                                                ' puts the latest-starting candidate first, and only
                                                                ' that row is used.
                                                                vpi = vpi & " AND hafDataRetorno =" & CR77Lib.oLib.CR_FormatData(DateAdd6("d", -1, rs.Fields("hafDataInicioAfast").Value), CR77LibLogin.HSIS.BDClasse)
                                                                vpi = vpi & " ORDER BY hafDataInicioAfast DESC"
                                                                rsAfast = CR77LibLogin.HSIS.BDConexao.Execute(vpi)
                                                                If Not rsAfast.EOF Then
                                                                    ' The linked 04 start is dated one day before its
                                                                    ' own start date, like every start record. Its
                                                                    ' return record then uses hafDataRetorno unchanged,
                                                                    ' together with the return code hafCodAfastRetREMAG.
                                                                    vdtTransfFilin = DateAdd6("d", -1, rsAfast.Fields("hafDataInicioAfast").Value)
                                                                    dd = Format6(Microsoft.VisualBasic.Day(vdtTransfFilin), "0#")
                                                                    mm = Format6(Microsoft.VisualBasic.Month(vdtTransfFilin), "0#")
                                                                    aa = Microsoft.VisualBasic.Year(vdtTransfFilin)

                                                                    Reg32.sfp32DtMov = dd & mm & aa
                                                                    Reg32.sfp32CodMov = rsAfast.Fields("hafCodAfastREMAG").Value
                                                                    Reg32.sfp32IdRecFGTS = Space(1)
                                                                    vExist = fGeraReg32T()
                                                                    If vExist = -1 Then
                                                                        fGeraReg32I = -1
                                                                        GoTo Fim_Rotina
                                                                    End If
                                                                    ' The query made this hafDataRetorno equal to the
                                                                    ' day before the type 12 start, so the return record
                                                                    ' sits just before the start record written next.
                                                                    dd = Format6(Microsoft.VisualBasic.Day(rsAfast.Fields("hafDataRetorno").Value), "0#")
                                                                    mm = Format6(Microsoft.VisualBasic.Month(rsAfast.Fields("hafDataRetorno").Value), "0#")
                                                                    aa = Microsoft.VisualBasic.Year(rsAfast.Fields("hafDataRetorno").Value)

                                                                    Reg32.sfp32DtMov = dd & mm & aa
                                                                    Reg32.sfp32CodMov = rsAfast.Fields("hafCodAfastRetREMAG").Value
                                                                    Reg32.sfp32IdRecFGTS = Space(1)
                                                                    vExist = fGeraReg32T()
                                                                    If vExist = -1 Then
                                                                        fGeraReg32I = -1
                                                                        GoTo Fim_Rotina
                                                                    End If
                                                                End If
                                                            End If

                                                            ' The absence's own start record is dated the day
                                                            ' before hafDataInicioAfast. For example, a start on
                                                            ' day 1 of month 4 becomes the last day of month 3,
                                                            ' because DateAdd6 with -1 days rolls the month and
                                                            ' year back when needed.
                                                            vdtTransfFilin = DateAdd6("d", -1, rs.Fields("hafDataInicioAfast").Value)
                                                            dd = Format6(Microsoft.VisualBasic.Day(vdtTransfFilin), "0#")
                                                            mm = Format6(Microsoft.VisualBasic.Month(vdtTransfFilin), "0#")
                                                            aa = Microsoft.VisualBasic.Year(vdtTransfFilin)

                                                            Reg32.sfp32DtMov = dd & mm & aa
                                                            Reg32.sfp32CodMov = rs.Fields("hafCodAfastREMAG").Value
                                                            Reg32.sfp32IdRecFGTS = Space(1)
                                                            vExist = fGeraReg32T()
                                                            If vExist = -1 Then
                                                                fGeraReg32I = -1
                                                                GoTo Fim_Rotina
                                                            End If

                                                            ' A reported type 04 absence turns off the linked
                                                            ' lookup for every later type 12 in both passes. A
                                                            ' 04 found only through that lookup does not set
                                                            ' this flag.
                                                            If rs.Fields("hafTipoAfastamento").Value = "04" Then
                                                                vAfast04 = True
                                                            End If

                                                    End Select
                                                End If
                                            Else
                                                ' This branch covers an absence that began before
                                                ' the period and returned inside it. There is no
                                                ' fVerifGrav check, and both a start record and a
                                                ' return record are written.
                                                If IsNull6(rs.Fields("hafCodAfastREMAG").Value) Then
                                                    vrOcorrencia = "Afastamento sem  código cadastrado"
                                                    vExist = fGravaOccor(3)
                                                    If vExist = -1 Then
                                                        fGeraReg32I = -1
                                                        GoTo Fim_Rotina
                                                    End If
                                                Else
                                                    ' This is the same linked type 04 lookup as in the
                                                    ' first branch, with the same exact match on the
                                                    ' return date.
                                                    If rs.Fields("hafTipoAfastamento").Value = "12" And _
                                                        vAfast04 = False Then
                                                        vpi = "SELECT * FROM HIST_AFASTAMENTO WHERE"
                                                        vpi = vpi & " hafCodPessoa=" & dsetrmo.Fields("rmtCodPessoa").Value
                                                        vpi = vpi & " AND hafTipoAfastamento='04'"
                                                        vpi = vpi & " AND hafDataInicioAfast < " & CR77Lib.oLib.CR_FormatData(rs.Fields("hafDataInicioAfast").Value, CR77LibLogin.HSIS.BDClasse)
                                                        vpi = vpi & " AND hafDataRetorno =" & CR77Lib.oLib.CR_FormatData(DateAdd6("d", -1, rs.Fields("hafDataInicioAfast").Value), CR77LibLogin.HSIS.BDClasse)
                                                        vpi = vpi & " ORDER BY hafDataInicioAfast DESC"
                                                        rsAfast = CR77LibLogin.HSIS.BDConexao.Execute(vpi)
                                                        If Not rsAfast.EOF Then
                                                            vdtTransfFilin = DateAdd6("d", -1, rsAfast.Fields("hafDataInicioAfast").Value)
                                                            dd = Format6(Microsoft.VisualBasic.Day(vdtTransfFilin), "0#")
                                                            mm = Format6(Microsoft.VisualBasic.Month(vdtTransfFilin), "0#")
                                                            aa = Microsoft.VisualBasic.Year(vdtTransfFilin)

                                                            Reg32.sfp32DtMov = dd & mm & aa
                                                            Reg32.sfp32CodMov = rsAfast.Fields("hafCodAfastREMAG").Value
                                                            Reg32.sfp32IdRecFGTS = Space(1)
                                                            vExist = fGeraReg32T()
                                                            If vExist = -1 Then
                                                                fGeraReg32I = -1
                                                                GoTo Fim_Rotina
                                                            End If
                                                            dd = Format6(Microsoft.VisualBasic.Day(rsAfast.Fields("hafDataRetorno").Value), "0#")
                                                            mm = Format6(Microsoft.VisualBasic.Month(rsAfast.Fields("hafDataRetorno").Value), "0#")
                                                            aa = Microsoft.VisualBasic.Year(rsAfast.Fields("hafDataRetorno").Value)

                                                            Reg32.sfp32DtMov = dd & mm & aa
                                                            Reg32.sfp32CodMov = rsAfast.Fields("hafCodAfastRetREMAG").Value
                                                            Reg32.sfp32IdRecFGTS = Space(1)
                                                            vExist = fGeraReg32T()
                                                            If vExist = -1 Then
                                                                fGeraReg32I = -1
                                                                GoTo Fim_Rotina
                                                            End If
                                                        End If
                                                    End If


                                                    ' The start record is written before the return
                                                    ' record, so fGeraReg32T receives this absence's two
                                                    ' events in date order.
                                                    vdtTransfFilin = DateAdd6("d", -1, rs.Fields("hafDataInicioAfast").Value)
                                                    dd = Format6(Microsoft.VisualBasic.Day(vdtTransfFilin), "0#")
                                                    mm = Format6(Microsoft.VisualBasic.Month(vdtTransfFilin), "0#")
                                                    aa = Microsoft.VisualBasic.Year(vdtTransfFilin)

                                                    Reg32.sfp32DtMov = dd & mm & aa
                                                    Reg32.sfp32CodMov = rs.Fields("hafCodAfastREMAG").Value
                                                    Reg32.sfp32IdRecFGTS = Space(1)
                                                    vExist = fGeraReg32T()
                                                    If vExist = -1 Then
                                                        fGeraReg32I = -1
                                                        GoTo Fim_Rotina
                                                    End If

                                                    ' The return record uses the return date as it is,
                                                    ' without the one-day shift, and takes its code from
                                                    ' hafCodAfastRetREMAG instead of hafCodAfastREMAG.
                                                    dd = Format6(Microsoft.VisualBasic.Day(rs.Fields("hafDataRetorno").Value), "0#")
                                                    mm = Format6(Microsoft.VisualBasic.Month(rs.Fields("hafDataRetorno").Value), "0#")
                                                    aa = Microsoft.VisualBasic.Year(rs.Fields("hafDataRetorno").Value)

                                                    Reg32.sfp32DtMov = dd & mm & aa
                                                    Reg32.sfp32CodMov = rs.Fields("hafCodAfastRetREMAG").Value
                                                    Reg32.sfp32IdRecFGTS = Space(1)
                                                    vExist = fGeraReg32T()
                                                    If vExist = -1 Then
                                                        fGeraReg32I = -1
                                                        GoTo Fim_Rotina
                                                    End If

                                                    ' The absence is marked as type 04 here too, after
                                                    ' both of its records have been written.
                                                    If rs.Fields("hafTipoAfastamento").Value = "04" Then
                                                        vAfast04 = True
                                                    End If
                                                End If
                                            End If
                                        Else
                                            ' This branch covers an absence that began on or after
                                            ' DtInicio and still covers dtFim. Only its start is
                                            ' reported, after the linked 04 lookup.
                                            If IsNull6(rs.Fields("hafDataRetorno").Value) Or _
                                                Format6(rs.Fields("hafDataRetorno").Value, "yyyy/mm/dd") >= Format6(dtFim, "yyyy/mm/dd") Then
                                                If IsNull6(rs.Fields("hafCodAfastREMAG").Value) Then
                                                    vrOcorrencia = "Afastamento sem  código cadastrado"
                                                    vExist = fGravaOccor(3)
                                                    If vExist = -1 Then
                                                        fGeraReg32I = -1
                                                        GoTo Fim_Rotina
                                                    End If
                                                Else
                                                    ' This is the linked type 04 lookup again. A match
                                                    ' writes the earlier 04's start and return before
                                                    ' this absence's start.
                                                    If rs.Fields("hafTipoAfastamento").Value = "12" And _
                                                        vAfast04 = False Then
                                                        vpi = "SELECT * FROM HIST_AFASTAMENTO WHERE"
                                                        vpi = vpi & " hafCodPessoa=" & dsetrmo.Fields("rmtCodPessoa").Value
                                                        vpi = vpi & " AND hafTipoAfastamento='04'"
                                                        vpi = vpi & " AND hafDataInicioAfast < " & CR77Lib.oLib.CR_FormatData(rs.Fields("hafDataInicioAfast").Value, CR77LibLogin.HSIS.BDClasse)
                                                        vpi = vpi & " AND hafDataRetorno =" & CR77Lib.oLib.CR_FormatData(DateAdd6("d", -1, rs.Fields("hafDataInicioAfast").Value), CR77LibLogin.HSIS.BDClasse)
                                                        vpi = vpi & " ORDER BY hafDataInicioAfast DESC"
                                                        rsAfast = CR77LibLogin.HSIS.BDConexao.Execute(vpi)
                                                        If Not rsAfast.EOF Then
                                                            vdtTransfFilin = DateAdd6("d", -1, rsAfast.Fields("hafDataInicioAfast").Value)
                                                            dd = Format6(Microsoft.VisualBasic.Day(vdtTransfFilin), "0#")
                                                            mm = Format6(Microsoft.VisualBasic.Month(vdtTransfFilin), "0#")
                                                            aa = Microsoft.VisualBasic.Year(vdtTransfFilin)

                                                            Reg32.sfp32DtMov = dd & mm & aa
                                                            Reg32.sfp32CodMov = rsAfast.Fields("hafCodAfastREMAG").Value
                                                            Reg32.sfp32IdRecFGTS = Space(1)
                                                            vExist = fGeraReg32T()
                                                            If vExist = -1 Then
                                                                fGeraReg32I = -1
                                                                GoTo Fim_Rotina
                                                            End If
                                                            dd = Format6(Microsoft.VisualBasic.Day(rsAfast.Fields("hafDataRetorno").Value), "0#")
                                                            mm = Format6(Microsoft.VisualBasic.Month(rsAfast.Fields("hafDataRetorno").Value), "0#")
                                                            aa = Microsoft.VisualBasic.Year(rsAfast.Fields("hafDataRetorno").Value)

                                                            Reg32.sfp32DtMov = dd & mm & aa
                                                            Reg32.sfp32CodMov = rsAfast.Fields("hafCodAfastRetREMAG").Value
                                                            Reg32.sfp32IdRecFGTS = Space(1)
                                                            vExist = fGeraReg32T()
                                                            If vExist = -1 Then
                                                                fGeraReg32I = -1
                                                                GoTo Fim_Rotina
                                                            End If
                                                        End If
                                                    End If

                                                    ' This start record is written without the
                                                    ' fVerifGrav check that applies to absences which
                                                    ' began before the period and also cover its end.
                                                    vdtTransfFilin = DateAdd6("d", -1, rs.Fields("hafDataInicioAfast").Value)
                                                    dd = Format6(Microsoft.VisualBasic.Day(vdtTransfFilin), "0#")
                                                    mm = Format6(Microsoft.VisualBasic.Month(vdtTransfFilin), "0#")
                                                    aa = Microsoft.VisualBasic.Year(vdtTransfFilin)

                                                    Reg32.sfp32DtMov = dd & mm & aa
                                                    Reg32.sfp32CodMov = rs.Fields("hafCodAfastREMAG").Value
                                                    Reg32.sfp32IdRecFGTS = Space(1)
                                                    vExist = fGeraReg32T()
                                                    If vExist = -1 Then
                                                        fGeraReg32I = -1
                                                        GoTo Fim_Rotina
                                                    End If

                                                    If rs.Fields("hafTipoAfastamento").Value = "04" Then
                                                        vAfast04 = True
                                                    End If

                                                End If
                                            Else
                                                ' This branch covers an absence that began and ended
                                                ' inside the period. It writes a start record and a
                                                ' return record, does no linked 04 lookup and never
                                                ' sets vAfast04.
                                                If IsNull6(rs.Fields("hafCodAfastREMAG").Value) Then
                                                    vrOcorrencia = "Afastamento sem  código cadastrado"
                                                    vExist = fGravaOccor(3)
                                                    If vExist = -1 Then
                                                        fGeraReg32I = -1
                                                        GoTo Fim_Rotina
                                                    End If
                                                Else
                                                    ' The start date is shifted back one day, and the
                                                    ' return date that follows is not shifted, as in the
                                                    ' other branches.
                                                    vdtTransfFilin = DateAdd6("d", -1, rs.Fields("hafDataInicioAfast").Value)
                                                    dd = Format6(Microsoft.VisualBasic.Day(vdtTransfFilin), "0#")
                                                    mm = Format6(Microsoft.VisualBasic.Month(vdtTransfFilin), "0#")
                                                    aa = Microsoft.VisualBasic.Year(vdtTransfFilin)

                                                    Reg32.sfp32DtMov = dd & mm & aa
                                                    Reg32.sfp32CodMov = rs.Fields("hafCodAfastREMAG").Value
                                                    Reg32.sfp32IdRecFGTS = Space(1)
                                                    vExist = fGeraReg32T()
                                                    If vExist = -1 Then
                                                        fGeraReg32I = -1
                                                        GoTo Fim_Rotina
                                                    End If

                                                    ' Because this branch is reached only when
                                                    ' hafDataRetorno is before dtFim, the return date
                                                    ' here is always present.
                                                    dd = Format6(Microsoft.VisualBasic.Day(rs.Fields("hafDataRetorno").Value), "0#")
                                                    mm = Format6(Microsoft.VisualBasic.Month(rs.Fields("hafDataRetorno").Value), "0#")
                                                    aa = Microsoft.VisualBasic.Year(rs.Fields("hafDataRetorno").Value)

                                                    Reg32.sfp32DtMov = dd & mm & aa
                                                    Reg32.sfp32CodMov = rs.Fields("hafCodAfastRetREMAG").Value
                                                    Reg32.sfp32IdRecFGTS = Space(1)
                                                    vExist = fGeraReg32T()
                                                    If vExist = -1 Then
                                                        fGeraReg32I = -1
                                                        GoTo Fim_Rotina
                                                    End If
                                                End If
                                            End If
                                        End If
                                        ' rsAfast is released after each absence and set to
                                        ' Nothing. The next type 12 lookup then starts with a new
                                        ' result, and Fim_Rotina does not close it a second time.
                                        If Not rsAfast Is Nothing Then rsAfast.Close()
                                        rsAfast = Nothing
                                        ' This moves to the next absence. A GoTo Fim_Rotina above
                                        ' leaves the loop with rs still open, and the cleanup
                                        ' closes it.
                                        rs.MoveNext()
                                    Loop

                                Next

                                ' This point is reached only when both passes finish without any
                                ' helper reporting failure.
                                fGeraReg32I = 0

                            End If
                    End Select
                ' Categories outside the list above produce no register 32 entries and return 0.
                Case Else
                    fGeraReg32I = 0
            End Select
        End If
' This is the common exit for successes, skips, failures and errors that were not recovered. Each
' recordset is closed if it is set and then released, so a jump from any depth leaves neither one
' open.
Fim_Rotina:
        If Not rs Is Nothing Then rs.Close()
        rs = Nothing
        If Not rsAfast Is Nothing Then rsAfast.Close()
        rsAfast = Nothing
        vpi = ""
        Exit Function

Erro_Cad:
        ' CR_TrataErros receives the error number, its message and the label for this routine.
        ' Only its return code decides the Resume chosen below.
        vRetErro = CR77Lib.oErr.CR_TrataErros(Err.Number, ErrorToString(), 0, "Geração Sefip - Reg32I")
        Select Case vRetErro
            ' 4 runs the failing statement again, so the same query or helper call is retried.
            Case 4
                Resume
            ' 5 continues with the statement after the one that failed, and the function result
            ' keeps whatever value was last assigned to it.
            Case 5
                Resume Next
            ' Any other code sets the result to -1 and still passes through Fim_Rotina to close
            ' the recordsets.
            Case Else
                fGeraReg32I = -1
                Resume Fim_Rotina
        End Select
    End Function
End Class
