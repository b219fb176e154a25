' Builds the fixed-width type-40 worker line of the GRRF file from the current dsetgro row, the
' dissídio date box and form-level values that are read here but set elsewhere (inscr_empr,
' tipo_inscr, tipoFilial, CategTrab and the SGrupo, RemSem13 and AvPrevio totals). Reg40 is first
' filled with width-sized spaces or zeros, then each field is overwritten, passed to
' sAjustaRegFixo and concatenated into Reg40Tx. An occurrence text is saved through fGravaOccor
' before the line goes to oGrrf in two parts. A successful save sets GrTp1012, and a dissídio date
' also zeroes the shared RemSem13MesAnt and RemSem13.
Partial Friend Class f77Grrf
    Inherits VBLibrary.VB6Form

    ''' <summary>
    ''' Builds type-40 record and saves it through oGrrf. Returns 0 after a successful save and -1
    ''' when saving fails or the error handler gives up.
    ''' </summary>
    Private Function fGeraReg40() As Short

        ' iRet is reused for three different answers: the mask lookup (1 triggers the global
        ' fallback), fGravaOccor (-1 aborts) and CR_TrataErros in the handler (4 retry, 5 skip).
        Dim iRet As Short
        ' Bank type from CR_f76GetTipoBanco; only type 1 replaces the zero-filled bank, agency and
        ' account fields.
        Dim iVar As Short

        ' Cargo code passed to CR_f76GetCodCBO together with sCodEmp; a null cargo is sent as "0".
        Dim CBO As String = ""
        ' Only the first four characters of the trimmed result are kept and "00" is put in front,
        ' so "252105" becomes "002521" in the six-character CBO field.
        Dim sCodCBO As String = ""
        ' Global parameter 45 must be numeric and names a user field of grtCodPessoa; if its text
        ' contains "P" (checked first) the indicator is "P" and the percentage comes from the
        ' field named by parameter 10, else if it contains "V" the indicator is "V" and the amount
        ' is SGrupo68V unless the field named by parameter 46 holds a non-zero value. Otherwise
        ' the indicator stays "N". A percentage of 12.5 formats as "012.50" and is written as
        ' "01250".
        Dim sParam As String = ""
        ' Bank number keeps its last three digits after zero padding, so "1" becomes "001".
        Dim nbco As String = ""
        Dim fAg As String = ""
        ' The agency is first cut or padded to four digits, then run through the edit mask; when
        ' the masked text has a hyphen after its first character, only the part before it is kept
        ' and re-padded. With agency "1234" and mask "@@@-@" the masked text is "123-4", so the
        ' field holds "0123".
        Dim nAg As String = ""
        Dim mascara1 As String = ""
        ' Only mascara is read after the lookup, to format the agency; mascara1 is not used here.
        Dim mascara As String = ""

        ' Any runtime error goes to TrataErro, which can retry the statement, skip it or give up
        ' with -1, so a skipped assignment leaves whatever the field held before it.
        On Error GoTo TrataErro

40:     With Reg40
42:         .grr40TpReg = "40"
44:         .grr40TpInscr = Space(1)
46:         .grr40NrInscr = Space(14)
48:         .grr40TpInscrTom = Space(1)
50:         .grr40NrInscrTom = Space(14)
52:         .grr40NrFun = Space(11)
54:         .grr40DtAdm = Space(8)
56:         .grr40CatTrab = Space(2)
58:         .grr40NoFun = Space(70)
60:         .grr40NCart = Space(7)
62:         .grr40SCart = Space(5)
64:         .grr40Sexo = Space(1)
66:         .grr40GrauInstr = Space(2)
68:         .grr40DtNas = Space(8)
70:         .grr40QtdeHorSemanal = Space(2)
72:         .grr40CodCBO = Space(6)
74:         .grr40DtOpc = Space(8)
76:         .grr40CodMov = Space(2)
78:         .grr40DtMov = Space(8)
80:         .grr40CodSaque = Space(3)
82:         .grr40IndAvisoPrevio = String6(1, "0")
84:         .grr40DtInicioAvPrevio = Space(8)
86:         .grr40ReposVaga = Space(1)
88:         .grr40DtHomologDissidio = Space(8)
90:         .grr40ValorDissidio = String6(15, "0")
92:         .grr40RemMesAntResc = String6(15, "0")
94:         .grr40RemMesResc = String6(15, "0")
96:         .grr40AvPrevIndenizado = String6(15, "0")
98:         .grr40IndPensao = Space(1)
100:        .grr40PercPensao = String6(5, "0")
102:        .grr40ValorPensao = String6(15, "0")
104:        .grr40CPF = Space(11)
106:        .grr40Banco = Space(3)
108:        .grr40Agencia = Space(4)
110:        .grr40ContaBancaria = Space(13)
112:        .grr40SaldoFinsResc = String6(15, "0")
114:        .grr40Fill2 = Space(39)
116:        .grr40FinalLin = "*"

        End With

        ' Every field now has its exact width, with spaces for text and dates and zeros for
        ' amounts and flags such as grr40IndAvisoPrevio; fields assigned only conditionally below
        ' rely on this, so CodSaque stays three spaces for a cause that is not listed.
        If Not IsNull6(dsetgro.Fields("pffCodCargo")) Then
122:        CBO = dsetgro.Fields("pffCodCargo").Value
        Else
124:        CBO = 0
        End If

126:    sCodCBO = oModObj.CR_f76GetCodCBO(sCodEmp, CBO, "0")

128:    Reg40.grr40TpReg = "40"

        ' Tipo inscrição: 1- CNPJ /  (C.G.C.)  2- CPF
130:    If opTpProc(0).Value Then
132:        Reg40.grr40TpInscr = tipo_inscr
        Else
134:        Reg40.grr40TpInscr = tipoFilial
        End If

136:    Reg40.grr40NrInscr = Right("00000000000000" & inscr_empr, 14)

138:    If dsetgro.Fields("grpTipoRecolhimento").Value = 2 _
            Or dsetgro.Fields("grpTipoRecolhimento").Value = 3 Then

140:        Reg40.grr40TpInscrTom = dsetgro.Fields("grtTpInscrTom").Value
142:        Reg40.grr40NrInscrTom = Right("00000000000000" & dsetgro.Fields("grtInscrTom").Value, 14)
        Else
144:        Reg40.grr40TpInscrTom = String6(1, "0")
146:        Reg40.grr40NrInscrTom = String6(14, "0")
        End If

148:    Reg40.grr40NrFun = Format6(dsetgro.Fields("pfiPISNumeroDigito"), "@@@@@@@@@@@")

        'data da admissão
150:    dd = Format6(Day(dsetgro.Fields("pfuDtInicioContrato").Value), "0#")
152:    mm = Format6(Month(dsetgro.Fields("pfuDtInicioContrato").Value), "0#")
154:    aa = Year(dsetgro.Fields("pfuDtInicioContrato").Value)
156:    Reg40.grr40DtAdm = dd & mm & aa
158:    Reg40.grr40CatTrab = CategTrab

160:    Reg40.grr40NoFun = fElimMaiEsp(dsetgro.Fields("pesNomeExtenso").Value)

162:    Select Case Trim(CategTrab)

            ' Only these categories carry the CTPS number and series, zero-padded on the left to 7
            ' and 5 digits, so series "12" becomes "00012".
            Case "01", "02", "03", "04", "06", "07", "26"
164:            Reg40.grr40NCart = Right("0000000" & dsetgro.Fields("pfiCTPSNumero").Value, 7)
166:            Reg40.grr40SCart = Right("0000000" & dsetgro.Fields("pfiCTPSSerie").Value, 5)
            ' Every other category, including a blank CategTrab, leaves both CTPS fields as
            ' spaces.
            Case Else
168:            Reg40.grr40NCart = Space(7)
170:            Reg40.grr40SCart = Space(5)
        End Select

        ' sexo 1- masc 2- fem
172:    If dsetgro.Fields("pfiSexo").Value = "0" Then
174:        Reg40.grr40Sexo = "2"
        Else
176:        Reg40.grr40Sexo = "1"
        End If

        ' grau de instrução
178:    Select Case dsetgro.Fields("pfiGrauInstrucao").Value
            ' Education codes 10 to 75 map to the ordinals 01 to 12 in the listed order; a code
            ' that matches no case, such as "15", keeps the two spaces set at the start.
            Case "10"
180:            Reg40.grr40GrauInstr = "01"
            Case "20"
182:            Reg40.grr40GrauInstr = "02"
            Case "25"
184:            Reg40.grr40GrauInstr = "03"
            Case "30"
186:            Reg40.grr40GrauInstr = "04"
            Case "35"
188:            Reg40.grr40GrauInstr = "05"
            Case "40"
190:            Reg40.grr40GrauInstr = "06"
            ' Tomador inscription is filled only for collection types 2 and 3. Otherwise it is
            ' zero-filled. The same test is repeated for oGrrf below.
            Case "45"
192:            Reg40.grr40GrauInstr = "07"
            Case "50"
194:            Reg40.grr40GrauInstr = "08"
            Case "55"
196:            Reg40.grr40GrauInstr = "09"
            Case "60"
198:            Reg40.grr40GrauInstr = "10"
            Case "65"
200:            Reg40.grr40GrauInstr = "11"
            Case "75"
202:            Reg40.grr40GrauInstr = "12"
            ' Dates are written as ddmmyyyy. For example, 5 March 2010 gives "05032010".
            Case Is > "75"
204:            Reg40.grr40GrauInstr = "13"
        End Select

        ' dt.nascim.
206:    dd = Format6(Day(dsetgro.Fields("pfiDataNascim").Value), "0#")
208:    mm = Format6(Month(dsetgro.Fields("pfiDataNascim").Value), "0#")
210:    aa = Year(dsetgro.Fields("pfiDataNascim").Value)
212:    Reg40.grr40DtNas = dd & mm & aa

        ' qt horas semanais
214:    Reg40.grr40QtdeHorSemanal = Format6(oLib.CR_fFormataValor(dsetgro.Fields("CHSemanal").Value), "00")

216:    Reg40.grr40CodCBO = "00" & Left(Trim(sCodCBO), 4)

        ' dt.opcao FGTS
218:    dd = Format6(Day(dsetgro.Fields("pffFGTSDtOpcao").Value), "0#")
220:    mm = Format6(Month(dsetgro.Fields("pffFGTSDtOpcao").Value), "0#")
222:    aa = Year(dsetgro.Fields("pffFGTSDtOpcao").Value)
224:    Reg40.grr40DtOpc = dd & mm & aa

226:    Reg40.grr40CodMov = dsetgro.Fields("pffFGTSCausaResc").Value

        ' DATA CALCULO DA RESCISÃO
228:    dd = Format6(Day(dsetgro.Fields("pffDtRescisao").Value), "0#")
230:    mm = Format6(Month(dsetgro.Fields("pffDtRescisao").Value), "0#")
232:    aa = Year(dsetgro.Fields("pffDtRescisao").Value)
234:    Reg40.grr40DtMov = dd & mm & aa

        ' Cód.Saque
236:    Select Case dsetgro.Fields("pffCausaResc").Value
            ' The withdrawal code is chosen in three layers: this cause mapping, then FGTS cause
            ' "I5" forcing "07", then any non-blank rscCodigoSaque replacing both. A cause "02"
            ' with FGTS cause "I5" and a blank rscCodigoSaque ends as "07".
            Case "02" ' sem justa causa
238:            Reg40.grr40CodSaque = "01"
            Case "10" ' morte
240:            Reg40.grr40CodSaque = "03"
            Case "11" ' aposentadoria
242:            Reg40.grr40CodSaque = "04"
            ' Cause "12" gets the same code "01" as cause "02".
            Case "12" ' acordo
244:            Reg40.grr40CodSaque = "01"
        End Select

246:    If dsetgro.Fields("pffFGTSCausaResc").Value = "I5" Then
248:        Reg40.grr40CodSaque = "07"
        End If

250:    If Not IsNull6(dsetgro.Fields("rscCodigoSaque").Value) Then
252:        If Trim(dsetgro.Fields("rscCodigoSaque").Value) <> "" Then
254:            Reg40.grr40CodSaque = dsetgro.Fields("rscCodigoSaque").Value
            End If
        End If

        ' ind.aviso preêvio
256:    If dsetgro.Fields("pffAvisoIndenizado").Value = 1 Then
258:        Reg40.grr40IndAvisoPrevio = "2"
        ElseIf dsetgro.Fields("rscNroDiasAviso").Value <> 0 Then
262:        Reg40.grr40IndAvisoPrevio = "1"
        Else
264:        Reg40.grr40IndAvisoPrevio = "3"
        End If

266:    If Reg40.grr40IndAvisoPrevio = "1" Or Reg40.grr40IndAvisoPrevio = "3" Then
268:        If Not IsNull6(dsetgro.Fields("pffDtAvisoPrevio").Value) Then
270:            dd = Format6(Day(dsetgro.Fields("pffDtAvisoPrevio").Value), "0#")
272:            mm = Format6(Month(dsetgro.Fields("pffDtAvisoPrevio").Value), "0#")
274:            aa = Year(dsetgro.Fields("pffDtAvisoPrevio").Value)
276:            Reg40.grr40DtInicioAvPrevio = dd & mm & aa
            Else
278:            Reg40.grr40DtInicioAvPrevio = Space(8)
            End If
        Else
280:        Reg40.grr40DtInicioAvPrevio = Space(8)
        End If


282:    If Not IsNull6(dsetgro.Fields("rscReposVaga").Value) Then
284:        If dsetgro.Fields("rscReposVaga").Value = 1 Then
286:            Reg40.grr40ReposVaga = "S"
            Else
288:            Reg40.grr40ReposVaga = "N"
            End If
        Else
290:        Reg40.grr40ReposVaga = "N"
        End If

        ' dt homologação dissídio/acordo coletivo
292:    Reg40.grr40DtHomologDissidio = Space(8)
294:    If txeDataDissidio.ClipText <> "" Then
296:        dd = Format6(Day(txeDataDissidio.FormattedText), "0#")
298:        mm = Format6(Month(txeDataDissidio.FormattedText), "0#")
300:        aa = Year(txeDataDissidio.FormattedText)
302:        Reg40.grr40DtHomologDissidio = dd & mm & aa
        End If

304:    If Not IsNull6(dsetgro.Fields("rscDtHomologDissidio").Value) Then
306:        dd = Format6(Day(dsetgro.Fields("rscDtHomologDissidio").Value), "0#")
308:        mm = Format6(Month(dsetgro.Fields("rscDtHomologDissidio").Value), "0#")
310:        aa = Year(dsetgro.Fields("rscDtHomologDissidio").Value)
312:        Reg40.grr40DtHomologDissidio = dd & mm & aa
        End If

314:    Reg40.grr40ValorDissidio = Left(Format6(SGrupo67V, "0000000000000.00"), 13) & Right(Format6(SGrupo67V, "0000000000000.00"), 2)
316:    If Trim(Reg40.grr40DtHomologDissidio) = "" Then
318:        Reg40.grr40RemMesAntResc = Left(Format6(RemSem13MesAnt, "0000000000000.00"), 13) & Right(Format6(RemSem13MesAnt, "0000000000000.00"), 2)
        Else
320:        RemSem13MesAnt = 0
        End If
322:    If Trim(Reg40.grr40DtHomologDissidio) = "" Then
324:        Reg40.grr40RemMesResc = Left(Format6(RemSem13, "0000000000000.00"), 13) & Right(Format6(RemSem13, "0000000000000.00"), 2)
        Else
326:        RemSem13 = 0
        End If
328:    Reg40.grr40AvPrevIndenizado = Left(Format6(AvPrevio, "0000000000000.00"), 13) & Right(Format6(AvPrevio, "0000000000000.00"), 2)

330:    Reg40.grr40IndPensao = "N"
332:    Reg40.grr40PercPensao = String6(5, "0")
334:    Reg40.grr40ValorPensao = String6(15, "0")

336:    sParam = oModObj.CR_fGetParamGlobal(45)
338:    If IsNumeric6(Trim(sParam)) Then
340:        If oEstCUs.BuscaValorCmpUsr(dsetgro.Fields("grtCodPessoa").Value, Val(Trim(sParam))) Then
342:            If InStr(UCase(oEstCUs.VcuString), "P") Then
344:                Reg40.grr40IndPensao = "P"
346:                sParam = oModObj.CR_fGetParamGlobal(10)
348:                If IsNumeric6(Trim(sParam)) Then
350:                    If oEstCUs.BuscaValorCmpUsr(dsetgro.Fields("grtCodPessoa").Value, Val(Trim(sParam))) Then
352:                        If oEstCUs.VcuValorDbl <> 0 Then
354:                            Reg40.grr40PercPensao = Left(Format6(oEstCUs.VcuValorDbl, "000.00"), 3) & Right(Format6(oEstCUs.VcuValorDbl, "000.00"), 2)
                            ElseIf oEstCUs.VcuValorInt <> 0 Then
358:                            Reg40.grr40PercPensao = Left(Format6(oEstCUs.VcuValorInt, "000.00"), 3) & Right(Format6(oEstCUs.VcuValorInt, "000.00"), 2)
                            End If
                        End If
                    End If
                ElseIf InStr(UCase(oEstCUs.VcuString), "V") Then
362:                Reg40.grr40IndPensao = "V"
364:                Reg40.grr40ValorPensao = Left(Format6(SGrupo68V, "0000000000000.00"), 13) & Right(Format6(SGrupo68V, "0000000000000.00"), 2)

366:                sParam = oModObj.CR_fGetParamGlobal(46)
368:                If IsNumeric6(Trim(sParam)) Then
370:                    If oEstCUs.BuscaValorCmpUsr(dsetgro.Fields("grtCodPessoa").Value, Val(Trim(sParam))) Then
372:                        If oEstCUs.VcuValorDbl <> 0 Then
374:                            Reg40.grr40ValorPensao = Left(Format6(oEstCUs.VcuValorDbl, "0000000000000.00"), 13) & Right(Format6(oEstCUs.VcuValorDbl, "0000000000000.00"), 2)
                            ElseIf oEstCUs.VcuValorInt <> 0 Then
378:                            Reg40.grr40ValorPensao = Left(Format6(oEstCUs.VcuValorInt, "0000000000000.00"), 13) & Right(Format6(oEstCUs.VcuValorInt, "0000000000000.00"), 2)
                            End If
                        End If
                    End If
                End If
            End If
        End If

380:    Reg40.grr40CPF = Format6(dsetgro.Fields("pfiCPFNumeroDigito").Value, "@@@@@@@@@@@")

382:    Reg40.grr40Banco = String6(3, "0")
384:    Reg40.grr40Agencia = String6(4, "0")
386:    Reg40.grr40ContaBancaria = String6(13, "0")

        ' Sigla do banco
        ' Sigla da agência
        ' Conta bancária
388:    If Not IsNull6(dsetgro.Fields("pfuCodBancoPgto").Value) Then
390:        iVar = oModObj.CR_f76GetTipoBanco(dsetgro.Fields("pfuCodBancoPgto").Value)
392:        If iVar = 1 Then
394:            nbco = oModObj.CR_f76GetNroBanco(dsetgro.Fields("pfuCodBancoPgto").Value)
396:            Reg40.grr40Banco = Right("000" & nbco, 3)
398:            fAg = oModObj.CR_f76GetNroAgencia(dsetgro.Fields("pfuCodBancoPgto").Value)
400:            iRet = oModObj.CR_fGetMascEdicao(2, dsetgro.Fields("pfuCodBancoPgto").Value, mascara1, mascara)
402:            If iRet = 1 Then
404:                iRet = oModObj.CR_fGetMascEdicao(2, "global", mascara1, mascara)
                End If
406:            nAg = Right("0000" & fAg, 4)
408:            nAg = Format6(nAg, mascara)
410:            If InStr(nAg, "-") > 1 Then
412:                Reg40.grr40Agencia = Right("0000" & Trim(Mid(nAg, 1, InStr(nAg, "-") - 1)), 4)
                Else
416:                Reg40.grr40Agencia = Right("0000" & Trim(nAg), 4)
                End If

418:            Reg40.grr40ContaBancaria = Right("0000000000000" & Trim(dsetgro.Fields("pfuNroDigCCorrente").Value), 13)

            End If
        End If

420:    Reg40.grr40SaldoFinsResc = Left(Format6(SGrupo50V, "0000000000000.00"), 13) & Right(Format6(SGrupo50V, "0000000000000.00"), 2)

422:    Reg40.grr40Fill2 = Space(39)
424:    Reg40.grr40FinalLin = "*"

sAjustaRegFixo(Reg40)
426:    Reg40Tx = Reg40.grr40TpReg & Reg40.grr40TpInscr & Reg40.grr40NrInscr
428:    Reg40Tx = Reg40Tx & Reg40.grr40TpInscrTom & Reg40.grr40NrInscrTom & Reg40.grr40NrFun
430:    Reg40Tx = Reg40Tx & Reg40.grr40DtAdm & Reg40.grr40CatTrab & Reg40.grr40NoFun
432:    Reg40Tx = Reg40Tx & Reg40.grr40NCart & Reg40.grr40SCart & Reg40.grr40Sexo
434:    Reg40Tx = Reg40Tx & Reg40.grr40GrauInstr & Reg40.grr40DtNas & Reg40.grr40QtdeHorSemanal
436:    Reg40Tx = Reg40Tx & Reg40.grr40CodCBO & Reg40.grr40DtOpc & Reg40.grr40CodMov & Reg40.grr40DtMov
438:    Reg40Tx = Reg40Tx & Reg40.grr40CodSaque & Reg40.grr40IndAvisoPrevio & Reg40.grr40DtInicioAvPrevio
440:    Reg40Tx = Reg40Tx & Reg40.grr40ReposVaga & Reg40.grr40DtHomologDissidio & Reg40.grr40ValorDissidio
442:    Reg40Tx = Reg40Tx & Reg40.grr40RemMesAntResc & Reg40.grr40RemMesResc & Reg40.grr40AvPrevIndenizado
444:    Reg40Tx = Reg40Tx & Reg40.grr40IndPensao & Reg40.grr40PercPensao & Reg40.grr40ValorPensao

446:    Reg40Tx = Reg40Tx & Reg40.grr40CPF & Reg40.grr40Banco & Reg40.grr40Agencia & Reg40.grr40ContaBancaria
448:    Reg40Tx = Reg40Tx & Reg40.grr40SaldoFinsResc
450:    Reg40Tx = Reg40Tx & Reg40.grr40Fill2 & Reg40.grr40FinalLin

452:    If Not IsNull6(dsetgro.Fields("pffDtRescisao").Value) Then
454:        vrOcorrencia = "Dt.Resc.: " & Format6(dsetgro.Fields("pffDtRescisao").Value, "dd/mm/yyyy")
        Else
456:        vrOcorrencia = "Dt.Resc.: "
        End If
458:    vrOcorrencia = vrOcorrencia & " Dt.Rec.: " & Format6(txeDtRec.FormattedText, "dd/mm/yyyy")
460:    vrOcorrencia = vrOcorrencia & " Rem.MêsAnt.: " & Format6(RemSem13MesAnt, "#,##0.00") & " Rem.MêsAtual: " & Format6(RemSem13, "#,##0.00") & " Av.Prévio: " & Format6(AvPrevio, "#,##0.00") & " Sld.Banc.(Sg50): " & Format6(SGrupo50V, "#,##0.00")
462:    vrOcorrencia = Left(vrOcorrencia, 150)

464:    iRet = fGravaOccor()
466:    If iRet = -1 Then
            ' When fGravaOccor returns -1, nothing is saved through oGrrf and GrTp1012 is left
            ' unchanged. The occurrence text built above is cut to 150 characters and shows
            ' RemSem13MesAnt and RemSem13 as 0 when a dissídio homologation date was found,
            ' because both were zeroed earlier.
            fGeraReg40 = -1
470:        Exit Function
        End If

472:    With oGrrf

474:        .CodEmpresa = sCodEmp
476:        .TpEmp = Reg40.grr40TpInscr
478:        .Inscr = Right("00000000000000" & inscr_empr, 14)
480:        If dsetgro.Fields("grpTipoRecolhimento").Value = 2 _
                Or dsetgro.Fields("grpTipoRecolhimento").Value = 3 Then
482:            .TpTom = dsetgro.Fields("grtTpInscrTom").Value
484:            .InscrTom = Right("00000000000000" & dsetgro.Fields("grtInscrTom").Value, 14)
            Else
486:            .TpTom = 0
488:            .InscrTom = String6(14, "0")
            End If
490:        .AgrupReg = 3
492:        .PisPasep = Reg40.grr40NrFun
494:        .Admissao = Reg40.grr40DtAdm
496:        .CategTrab = Reg40.grr40CatTrab

498:        .TpReg = "40"
500:        .NrReg = "0"

502:        .Parte1 = Left(Reg40Tx, 250)
504:        .Parte2 = Mid(Reg40Tx, 251, 110)

506:        .Salva()

508:        If .Retorno Then
510:            iRet = oErr.CR_TrataErros(Err.Number, ErrorToString, 0, "grrf-Reg40 - Matr: " & dsetgro.Fields("pesMatrExterna").Value)
512:            fGeraReg40 = -1
                ' A true Retorno from Salva is treated as failure: CR_TrataErros only reports it,
                ' its answer is ignored and -1 is returned without setting GrTp1012.
                Exit Function
            End If

        End With

514:    GrTp1012 = True
516:    fGeraReg40 = 0
' A return of 1 from the bank-specific mask lookup falls back to the "global" mask.
Sair:
518:    Exit Function
' The report names the employee by pesMatrExterna, so the handler reads the current dsetgro row
' again.
TrataErro:
520:    iRet = oErr.CR_TrataErros(Err.Number, ErrorToString, 0, "grrf-Reg40 - Matr: " & dsetgro.Fields("pesMatrExterna").Value)
522:    Select Case iRet
            Case 4
524:            Resume
            ' Skip continues with the next statement, leaving the field that failed with its
            ' filler or earlier value.
            Case 5
526:            Resume Next
        End Select
528:    fGeraReg40 = -1
        ' Resume Sair clears the error and leaves with -1; any answer other than 4 or 5 ends here.
        Resume Sair
        Resume
    End Function
End Class
