' Builds one or two fixed-width "C" lines of a CAGED movement file for the employee row currently
' held in dsetcgo. Each line is written through oCagEsp.Salva and fGravaCAGED, and problems are
' logged through fGravaOccor. The function first settles an entry event for the period: a
' transfer-in from HIST_MOVIMENTACAO, or an admission code from the contract. It then settles an
' exit event: a rescission in the competence month, or a transfer-out. Each chosen event jumps to
' the shared GeraRegistro block, and a Stack remembers which event led there so the code knows
' whether to go on to the exit checks or finish. It relies on and updates many variables declared
' outside it, such as RegC, RegCTx, the vrTot counters, vrNrSeq, iTpOper, dtMovim, vlrRemCaged and
' the period bounds DtInicio, dtFim and llCompetencia.
Option Strict Off
Option Explicit On

Imports ADODB
Imports VBLibrary.VB6Methods
Imports VBLibrary.VB6VariantMethods

Partial Friend Class f77Caged40
	Inherits VBLibrary.VB6Form
	
	''' <summary>
	''' Returns 0 when the employee is skipped or the call ends normally, and -1 when an occurrence
	''' or write call fails or an error is not resumed. Control moves between labels rather than
	''' structured blocks. GeraRegistro sits after the error handler and is reached only by GoTo,
	''' and every normal path ends at Fim, where the recordsets are released.
	''' </summary>
	Private Function fGeraRegC() As Short
		
		Dim gs As Short
		Dim giRet As Short
		Dim grst_Histmov As Recordset
        Dim grst_HistMovAdm As Recordset
        ' Holds the code of the event that sent control to GeraRegistro: 1 to 5 for entry events
        ' and 6 to 13 for exit events. Each pass pushes at most one value and GeraRegistro pops
        ' it, so the stack holds at most one item at a time.
        Dim gstack As New Stack(Of Integer)
        Dim vrInstrucao As String = ""
        ' Year and month of the rescission as a yyyymm number, compared with llCompetencia; 0
        ' means no rescission is to be reported.
        Dim glCompReg As Integer
        ' Admission date written into the line. It starts as the contract start date and is
        ' replaced by the newest entry movement date when one exists.
        Dim vrDtAdm As String
        Dim vrCodRais As String = ""
		' Progress marker copied into the error text at TrataErro, so a logged failure shows
		' roughly how far the code had got.
		Dim lsErro As Short
		
		On Error GoTo TrataErro
		
		' Defaults for every field, to the widths of the layout: numeric fields are zero-filled
		' and text fields are blank. They are set once per call, so on the second line for the
		' same employee any field GeraRegistro leaves untouched keeps the first line's value (the
		' CBO when none is found).
		RegC.cgcTpReg = Space(1)
		RegC.cgcTpIdent = String6(1, "0")
		RegC.cgcIdentif = String6(14, "0")
		RegC.cgcNumSeq = String6(5, "0")
		RegC.cgcPisPasep = String6(11, "0")
		RegC.cgcSexo = String6(1, "0")
		RegC.cgcDiaNasc = String6(2, "0")
		RegC.cgcMesNasc = String6(2, "0")
		RegC.cgcAnoNasc = String6(4, "0")
		RegC.cgcInstrucao = String6(1, "0")
		RegC.cgcFiller0 = Space(4)
		RegC.cgcRemuneracao = String6(8, "0")
		RegC.cgcHorTrab = String6(2, "0")
		RegC.cgcAdmDia = String6(2, "0")
		RegC.cgcAdmMes = String6(2, "0")
		RegC.cgcAdmAno = String6(4, "0")
		RegC.cgcTpMovto = String6(2, "0")
		RegC.cgcDiaDemis = String6(2, " ")
		RegC.cgcNomeFunc = Space(40)
		RegC.cgcNrCart = Space(8)
		RegC.cgcSrCart = Space(4)
		RegC.cgcFiller1 = Space(7)
		RegC.cgcRacaCor = String6(1, "0")
		RegC.cgcDeficFisico = Space(1)
		RegC.cgcCBO2002 = String6(6, "0")
		RegC.cgcAprendiz = String6(1, "0")
		RegC.cgcUfCart = Space(2)
		RegC.cgcTipoDefic = String6(1, "0")
		RegC.cgcCPF = String6(11, "0")
		RegC.cgcCEP = String6(8, "0")
		RegC.cgcFiller2 = Space(81)

        vrDtAdm = dsetcgo.Fields("pfuDtInicioContrato").Value
        lsErro = 1
		'Verifica se o Empregado possui pelo menos uam movimentacao CAGED
        Sql = "SELECT * FROM HIST_MOVIMENTACAO WHERE hmvCodPessoa=" & dsetcgo.Fields("cgtCodPessoa").Value
        Sql = Sql & " AND hmvCodEmpresa = '" & Replace(sCodEmp, "'", "''") & "' AND hmvNroFilial = " & dsetcgo.Fields("cgtNroFilial").Value
        Sql = Sql & " AND hmvDataMovimentacao <= " & oLib.CR_FormatData(dtFim, HSIS.BDClasse)
        Sql = Sql & " AND (hmvTipoMovimentacao = 'CE' OR hmvTipoMovimentacao = 'FE'"
        Sql = Sql & " OR hmvTipoMovimentacao = 'IE' OR hmvTipoMovimentacao = 'TE' )"
        Sql = Sql & " ORDER BY hmvDataMovimentacao DESC"
        grst_Histmov = HSIS.BDConexao.Execute(Sql, , 0)
		
        lsErro = 2
        If Not grst_Histmov.EOF Then
            lsErro = 3
            ' Looks for an exit movement dated on or after that newest entry but before the period
            ' start. If one exists, the person had already left before the period, so no line is
            ' built and 0 is returned.
            Sql = "SELECT * FROM HIST_MOVIMENTACAO WHERE hmvCodPessoa=" & dsetcgo.Fields("cgtCodPessoa").Value
            Sql = Sql & " AND hmvCodEmpresa ='" & Replace(sCodEmp, "'", "''") & "' and hmvNroFilial = " & dsetcgo.Fields("cgtNroFilial").Value
            Sql = Sql & " AND hmvDataMovimentacao < " & oLib.CR_FormatData(DtInicio, HSIS.BDClasse)
            Sql = Sql & " AND hmvDataMovimentacao >= " & oLib.CR_FormatData(grst_Histmov.Fields("hmvDataMovimentacao").Value, HSIS.BDClasse)
            Sql = Sql & " AND (hmvTipoMovimentacao ='CS' OR hmvTipoMovimentacao ='FS'"
            Sql = Sql & " Or hmvTipoMovimentacao ='IS' OR hmvTipoMovimentacao ='TS')"
            Sql = Sql & " ORDER BY hmvDataMovimentacao DESC"
            grst_HistMovAdm = HSIS.BDConexao.Execute(Sql, , 0)

            If Not grst_HistMovAdm.EOF Then
                fGeraRegC = 0
                GoTo Fim
            Else
                ' With no such exit, the newest entry date becomes the admission date reported.
                vrDtAdm = grst_Histmov.Fields("hmvDataMovimentacao").Value
            End If
			
            lsErro = 4
            ' Dates are compared as yyyy/mm/dd strings, which sort like the dates themselves
            ' because each part is zero-padded with the year first. An entry on or after DtInicio
            ' falls inside the period, since the query already limited it to dtFim.
            If Format6(grst_Histmov.Fields("hmvDataMovimentacao").Value, "yyyy/mm/dd") >= Format6(DtInicio, "yyyy/mm/dd") Then
                ' Only CAGED code 70 is accepted for an entry inside the period. It counts as a
                ' transfer-in, sets iTpOper to 1 for the CBO choice in GeraRegistro, and pushes 1
                ' so that control returns to the exit checks after the line is written.
                If Not IsNull6(grst_Histmov.Fields("hmvCodMovimCAGED").Value) AndAlso grst_Histmov.Fields("hmvCodMovimCAGED").Value = "70" Then
                    vrTotUDia = vrTotUDia + 1
                    vrTotTraEn = vrTotTraEn + 1
                    RegC.cgcTpMovto = grst_Histmov.Fields("hmvCodMovimCAGED").Value
                    RegC.cgcDiaDemis = "  "
                    iTpOper = 1
                    dtMovim = grst_Histmov.Fields("hmvDataMovimentacao").Value
                    vrDtAdm = grst_Histmov.Fields("hmvDataMovimentacao").Value
                    gstack.Push(1)
                    GoTo PulaRescisao
                Else
                    ' Any other code is logged and no entry line is written, but the exit checks
                    ' still run.
                    vrOcorrencia = "Código de movimentação inválido"
                    giRet = fGravaOccor(3)
                    If giRet = -1 Then
                        fGeraRegC = -1
                        GoTo Fim
                    End If
                    GoTo pulaadmissaosim
                End If
            Else
                ' The newest entry predates the period, so the person was already employed on its
                ' first day. This is counted, and logged as an occurrence only when chkPrimDia is
                ' ticked.
                vrTot1Dia = vrTot1Dia + 1
                If chkPrimDia.Value = 1 Then
                    vrOcorrencia = "Primeiro Dia - Últ. Situação: " & dsetcgo.Fields("mteUltSituacao").Value
                    giRet = fGravaOccor(3)
                    If giRet = -1 Then
                        fGeraRegC = -1
                        GoTo Fim
                    End If
                    GoTo pulaadmissaosim
                Else
                    GoTo pulaadmissaosim
                End If
            End If
        End If
        lsErro = 5
				
		' With no entry movement, the contract start date decides; a start inside the period needs
		' a valid admission code on the contract.
		If Format6(dsetcgo.Fields("pfuDtInicioContrato").Value, "yyyy/mm/dd") >= Format6(DtInicio, "yyyy/mm/dd") Then
            lsErro = 51
			If Not IsNull6(dsetcgo.Fields("pffCAGEDTpAdmissao").Value) Then
                lsErro = 52
                ' Codes 10, 20, 25 and 35 each raise their own counter and vrTotUDia (admissions
                ' add 1, exits later subtract 1), clear the dismissal day, reset iTpOper to 0 and
                ' push 2 to 5. Anything else is logged and the entry line is skipped.
                Select Case dsetcgo.Fields("pffCAGEDTpAdmissao").Value
                    Case "10"
                        vrTot1Empr = vrTot1Empr + 1
                        vrTotUDia = vrTotUDia + 1
                        RegC.cgcTpMovto = dsetcgo.Fields("pffCAGEDTpAdmissao").Value
                        RegC.cgcDiaDemis = "  "
                        iTpOper = 0
                        vrDtAdm = dsetcgo.Fields("pfuDtInicioContrato").Value
                        gstack.Push(2)
                    Case "20"
                        lsErro = 53
                        vrTotReemp = vrTotReemp + 1
                        lsErro = 54
                        vrTotUDia = vrTotUDia + 1
                        lsErro = 55
                        RegC.cgcTpMovto = dsetcgo.Fields("pffCAGEDTpAdmissao").Value
                        lsErro = 56
                        RegC.cgcDiaDemis = "  "
                        lsErro = 57
                        iTpOper = 0
                        lsErro = 58
                        vrDtAdm = dsetcgo.Fields("pfuDtInicioContrato").Value
                        lsErro = 59
                        gstack.Push(3)
                    Case "25"
                        vrTotPrzDet = vrTotPrzDet + 1
                        vrTotUDia = vrTotUDia + 1
                        RegC.cgcTpMovto = dsetcgo.Fields("pffCAGEDTpAdmissao").Value
                        RegC.cgcDiaDemis = "  "
                        iTpOper = 0
                        vrDtAdm = dsetcgo.Fields("pfuDtInicioContrato").Value
                        gstack.Push(4)
                    Case "35"
                        vrTotReInt = vrTotReInt + 1
                        vrTotUDia = vrTotUDia + 1
                        RegC.cgcTpMovto = dsetcgo.Fields("pffCAGEDTpAdmissao").Value
                        RegC.cgcDiaDemis = "  "
                        iTpOper = 0
                        vrDtAdm = dsetcgo.Fields("pfuDtInicioContrato").Value
                        gstack.Push(5)

                    Case Else
                        vrOcorrencia = "Código de admissão inválido"
                        giRet = fGravaOccor(3)
                        If giRet = -1 Then
                            fGeraRegC = -1
                            GoTo Fim
                        End If
                        GoTo pulaadmissaosim
                End Select
			Else
                vrOcorrencia = "Código de admissão inválido"
                giRet = fGravaOccor(3)
                If giRet = -1 Then
                    fGeraRegC = -1
                    GoTo Fim
                End If
                GoTo pulaadmissaosim
			End If
		Else
            ' Contract started before the period: counted as a first-day employee, logged only
            ' when chkPrimDia is ticked, and no entry line is written.
            vrTot1Dia = vrTot1Dia + 1
            If chkPrimDia.Value = 1 Then
                vrOcorrencia = "Primeiro Dia - Últ. Situação: " & dsetcgo.Fields("mteUltSituacao").Value
                giRet = fGravaOccor(3)
                If giRet = -1 Then
                    fGeraRegC = -1
                    GoTo Fim
                End If
            End If
            GoTo pulaadmissaosim
		End If
        ' Reached only after a valid admission code, so the admission line is generated before any
        ' exit check.
        GoTo PulaRescisao
		
' Exit checks. The rescission date becomes a yyyymm number; for example, 15 March 2009 gives
' "2009" & "03" = 200903, which is compared with llCompetencia.
pulaadmissaosim: 
        lsErro = 6
        If Not IsNull6(dsetcgo.Fields("pffDtRescisao").Value) Then
            glCompReg = CInt(Year(dsetcgo.Fields("pffDtRescisao").Value) & Format6(Month(dsetcgo.Fields("pffDtRescisao").Value), "0#"))
        Else
            glCompReg = 0
        End If
        lsErro = 7
		' A rescission in the competence month is dropped (glCompReg set to 0) when the person's
		' newest movement up to dtFim is already an exit type. The transfer-out check below then
		' runs instead.
		If glCompReg = llCompetencia Then
			
			' Pesquisa se Tem Afastamento / Retorno, dentrp do mes de compet.
            Sql = "SELECT * FROM HIST_MOVIMENTACAO WHERE hmvCodPessoa=" & dsetcgo.Fields("cgtCodPessoa").Value
            Sql = Sql & " AND hmvCodEmpresa ='" & Replace(sCodEmp, "'", "''") & "' and hmvNroFilial = " & dsetcgo.Fields("cgtNroFilial").Value
            Sql = Sql & " AND hmvDataMovimentacao <= " & oLib.CR_FormatData(dtFim, HSIS.BDClasse)
            Sql = Sql & " ORDER BY hmvDataMovimentacao DESC"
            ' The earlier recordset is closed before the variable is reused; the same step repeats
            ' at each later requery.
            If Not (grst_Histmov Is Nothing) Then grst_Histmov.Close()
            grst_Histmov = Nothing
            grst_Histmov = HSIS.BDConexao.Execute(Sql, , 0)
            If Not grst_Histmov.EOF Then
                If grst_Histmov.Fields("hmvTipoMovimentacao").Value = "CS" Or grst_Histmov.Fields("hmvTipoMovimentacao").Value = "FS" Or grst_Histmov.Fields("hmvTipoMovimentacao").Value = "IS" Or grst_Histmov.Fields("hmvTipoMovimentacao").Value = "TS" Then
                    glCompReg = 0
                End If
            End If
		End If
		
        lsErro = 8
        If glCompReg = llCompetencia Then
            ' Each rescission cause (31, 32, 40, 43, 45, 50 or 60) counts in its own total, lowers
            ' vrTotUDia, sets the movement type and the two-digit dismissal day, and pushes 6 to
            ' 12. Day 5, for instance, becomes "05". An unknown or missing cause is logged, and
            ' the employee gets no exit line.
            If Not IsNull6(dsetcgo.Fields("pffCAGEDCausaResc").Value) Then
                Select Case dsetcgo.Fields("pffCAGEDCausaResc").Value
                    Case "31"
                        vrTotSemJu = vrTotSemJu + 1
                        vrTotUDia = vrTotUDia - 1
                        RegC.cgcTpMovto = dsetcgo.Fields("pffCAGEDCausaResc").Value
                        RegC.cgcDiaDemis = Format6(Day(dsetcgo.Fields("pffDtRescisao").Value), "0#")
                        iTpOper = 0
                        gstack.Push(6)
                    Case "32"
                        vrTotJusCa = vrTotJusCa + 1
                        vrTotUDia = vrTotUDia - 1
                        RegC.cgcTpMovto = dsetcgo.Fields("pffCAGEDCausaResc").Value
                        RegC.cgcDiaDemis = Format6(Day(dsetcgo.Fields("pffDtRescisao").Value), "0#")
                        iTpOper = 0
                        gstack.Push(7)
                    Case "40"
                        vrTotEspon = vrTotEspon + 1
                        vrTotUDia = vrTotUDia - 1
                        RegC.cgcTpMovto = dsetcgo.Fields("pffCAGEDCausaResc").Value
                        RegC.cgcDiaDemis = Format6(Day(dsetcgo.Fields("pffDtRescisao").Value), "0#")
                        iTpOper = 0
                        gstack.Push(8)
                    Case "43"
                        vrTotTermPrz = vrTotTermPrz + 1
                        vrTotUDia = vrTotUDia - 1
                        RegC.cgcTpMovto = dsetcgo.Fields("pffCAGEDCausaResc").Value
                        RegC.cgcDiaDemis = Format6(Day(dsetcgo.Fields("pffDtRescisao").Value), "0#")
                        iTpOper = 0
                        gstack.Push(9)
                    Case "45"
                        vrTotTerCo = vrTotTerCo + 1
                        vrTotUDia = vrTotUDia - 1
                        RegC.cgcTpMovto = dsetcgo.Fields("pffCAGEDCausaResc").Value
                        RegC.cgcDiaDemis = Format6(Day(dsetcgo.Fields("pffDtRescisao").Value), "0#")
                        iTpOper = 0
                        gstack.Push(10)
                    Case "50"
                        vrTotApose = vrTotApose + 1
                        vrTotUDia = vrTotUDia - 1
                        RegC.cgcTpMovto = dsetcgo.Fields("pffCAGEDCausaResc").Value
                        RegC.cgcDiaDemis = Format6(Day(dsetcgo.Fields("pffDtRescisao").Value), "0#")
                        iTpOper = 0
                        gstack.Push(11)
                    Case "60"
                        vrTotMorte = vrTotMorte + 1
                        vrTotUDia = vrTotUDia - 1
                        RegC.cgcTpMovto = dsetcgo.Fields("pffCAGEDCausaResc").Value
                        RegC.cgcDiaDemis = Format6(Day(dsetcgo.Fields("pffDtRescisao").Value), "0#")
                        iTpOper = 0
                        gstack.Push(12)
                    Case Else
                        vrOcorrencia = "Código de rescisao inválido"
                        giRet = fGravaOccor(3)
                        If giRet = -1 Then
                            fGeraRegC = -1
                            GoTo Fim
                        End If
                        GoTo Mata_Registro

                End Select
            Else
                vrOcorrencia = "Código de rescisão inválido"
                giRet = fGravaOccor(3)
                If giRet = -1 Then
                    fGeraRegC = -1
                    GoTo Fim
                End If
                GoTo Mata_Registro
            End If
        Else
            ' se não foi em rescisão verifica se nesse mes ocorreu afastamento (coloca 31/12/2008
            ' em 01/01/2009 é Altera
            lsErro = 9
            ' With no rescission to report, this looks for exit movements between DtInicio and
            ' dtFim. Only code 80 on the newest one is reported: as a transfer-out with iTpOper 2,
            ' its movement date in dtMovim and push 13. Any other code is logged and ends the
            ' call.
            Sql = "SELECT * FROM HIST_MOVIMENTACAO WHERE hmvCodPessoa=" & dsetcgo.Fields("cgtCodPessoa").Value
            Sql = Sql & " AND hmvCodEmpresa ='" & Replace(sCodEmp, "'", "''") & "' and hmvNroFilial = " & dsetcgo.Fields("cgtNroFilial").Value
            Sql = Sql & " AND hmvDataMovimentacao <= " & oLib.CR_FormatData(dtFim, HSIS.BDClasse)
            Sql = Sql & " AND hmvDataMovimentacao >=" & oLib.CR_FormatData(DtInicio, HSIS.BDClasse)
            Sql = Sql & " AND (hmvTipoMovimentacao ='CS' OR hmvTipoMovimentacao ='FS'"
            Sql = Sql & " Or hmvTipoMovimentacao ='IS' OR hmvTipoMovimentacao ='TS')"
            Sql = Sql & " ORDER BY hmvDataMovimentacao DESC"
            If Not (grst_Histmov Is Nothing) Then grst_Histmov.Close()
            grst_Histmov = Nothing
            grst_Histmov = HSIS.BDConexao.Execute(Sql, , 0)
            If Not grst_Histmov.EOF Then
                If Not IsNull6(grst_Histmov.Fields("hmvCodMovimCAGED").Value) AndAlso grst_Histmov.Fields("hmvCodMovimCAGED").Value = "80" Then
                    vrTotUDia = vrTotUDia - 1
                    vrTotTraSa = vrTotTraSa + 1
                    RegC.cgcTpMovto = grst_Histmov.Fields("hmvCodMovimCAGED").Value
                    RegC.cgcDiaDemis = Format6(Day(grst_Histmov.Fields("hmvDataMovimentacao").Value), "0#")
                    iTpOper = 2
                    dtMovim = grst_Histmov.Fields("hmvDataMovimentacao").Value
                    gstack.Push(13)
                Else
                    vrOcorrencia = "Código de movimentação inválido"
                    giRet = fGravaOccor(3)
                    If giRet = -1 Then
                        fGeraRegC = -1
                        GoTo Fim
                    End If
                    GoTo Mata_Registro
                End If
            Else
                ' Caso se não existe registro neste accout em hist_movimenação, desconsidera o registro para geração do caged.
                GoTo Mata_Registro
            End If
        End If
' A chosen entry event and a chosen exit event both arrive here and go on to build the line.
PulaRescisao: 
		
        GoTo GeraRegistro

' Normal end with nothing more to write. 0 is returned whether or not a line was already written
' earlier in this call.
Mata_Registro: 
		
		' Mata o registro de Empregado do TMP
        fGeraRegC = 0
		lsErro = 10
		
' Cleanup point: closes whichever recordsets were opened and clears the shared Sql text before
' returning.
Fim: 
		
		If Not (grst_Histmov Is Nothing) Then grst_Histmov.Close()
		grst_Histmov = Nothing
        If Not (grst_HistMovAdm Is Nothing) Then grst_HistMovAdm.Close()
        grst_HistMovAdm = Nothing
		Sql = ""
		Exit Function
		
' The error text carries lsErro, the employee's external registration and the last SQL. A result
' of 4 from CR_TrataErros retries the failing statement, 5 skips to the next one, and any other
' value returns -1 through Fim.
TrataErro: 
		
		gs = oErr.CR_TrataErros(Err.Number, ErrorToString(), 0, "Geração CAGED-C " & " Lc.:" & lsErro & " Matr.: " & dsetcgo.Fields("pesMatrExterna").Value & " Sql: " & Sql)
		If gs = 4 Then
            Resume
        ElseIf gs = 5 Then
            Resume Next
        End If
		fGeraRegC = -1
        Resume Fim

' Builds and writes one line from RegC and dsetcgo. vrNrSeq numbers the lines across calls; for
' example, 41 becomes 42 and is written as "00042".
GeraRegistro: 'Essa rotulo foi criado para organizar os desvios pela pilha(stack)
        lsErro = 60
        vrNrSeq = vrNrSeq + 1
        RegC.cgcTpReg = "C"
        ' The first opTpProc option takes the identification type from tipo_inscr; otherwise the
        ' branch type tipoFilial is used.
        If (opTpProc(0).Value) Then
            RegC.cgcTpIdent = tipo_inscr
        Else
            RegC.cgcTpIdent = tipoFilial
        End If
        lsErro = 61
        ' Left-pads the company registration with zeros and keeps the last 14 characters, so "123"
        ' becomes "00000000000123"; a longer value is cut from the left.
        RegC.cgcIdentif = Microsoft.VisualBasic.Right("00000000000000" & inscr_empr, 14)
        RegC.cgcNumSeq = Format6(vrNrSeq, "00000")
        RegC.cgcPisPasep = Format6(dsetcgo.Fields("pfiPISNumeroDigito").Value, "00000000000")


        ' A stored sex of 0 is written as "2"; any other value is written as "1".
        If dsetcgo.Fields("pfiSexo").Value = 0 Then
            RegC.cgcSexo = "2"
        Else
            RegC.cgcSexo = "1"
        End If

        lsErro = 62
        RegC.cgcDiaNasc = Format6(Day(dsetcgo.Fields("pfiDataNascim").Value), "0#")
        RegC.cgcMesNasc = Format6(Month(dsetcgo.Fields("pfiDataNascim").Value), "0#")
        RegC.cgcAnoNasc = Format6(Year(dsetcgo.Fields("pfiDataNascim").Value), "000#")
        lsErro = 63
        ' Known internal education codes map to two-character values, with 55 and 60 both giving
        ' "09". Other codes are looked up in the GRAUINST RAIS parameters and left-padded, so a
        ' result of "7" becomes "07".
        Select Case dsetcgo.Fields("pfiGrauInstrucao").Value
            Case "10"
                vrInstrucao = "01"
            Case "20"
                vrInstrucao = "02"
            Case "25"
                vrInstrucao = "03"
            Case "30"
                vrInstrucao = "04"
            Case "35"
                vrInstrucao = "05"
            Case "40"
                vrInstrucao = "06"
            Case "45"
                vrInstrucao = "07"
            Case "50"
                vrInstrucao = "08"
            Case "55"
                vrInstrucao = "09"
            Case "60"
                vrInstrucao = "09"
            Case "65"
                vrInstrucao = "10"
            Case "75"
                vrInstrucao = "11"
            Case Else     ' Parametrizado RAIS
                vrCodRais = fGetCodRAIS("GRAUINST", dsetcgo.Fields("pfiGrauInstrucao").Value)
                vrInstrucao = Microsoft.VisualBasic.Right("00" & vrCodRais, 2)
        End Select

        RegC.cgcInstrucao = vrInstrucao


        lsErro = 64
        ' Entries, rescissions, and any line when P_EmpCargo is "000" use the CBO of the current
        ' cargo. Only a transfer-out (iTpOper 2) with another P_EmpCargo uses fGetCBOHistCargo. A
        ' missing CBO is logged, and the line is still written with whatever CBO RegC already
        ' holds.
        If iTpOper = 0 Or iTpOper = 1 Or P_EmpCargo = "000" Then
            lsErro = 65
            If Not IsNull6(dsetcgo.Fields("pffCodCargo").Value) Then
                lsErro = 66
                sCBO = fGetCBOCargo(dsetcgo.Fields("pffCodCargo").Value)

                lsErro = 67
                If sCBO = "" Then
                    vrOcorrencia = "Cód. Cargo ou CBO invál."
                    giRet = fGravaOccor(3)
                    If giRet = -1 Then
                        fGeraRegC = -1
                        GoTo Fim
                    End If
                Else
                    RegC.cgcCBO2002 = Format6(sCBO, "000000")
                End If
                lsErro = 68
            Else
                lsErro = 69
                sCBO = ""
                vrOcorrencia = "Código de Cargo inválido"
                giRet = fGravaOccor(3)
                If giRet = -1 Then
                    fGeraRegC = -1
                    GoTo Fim
                End If
                lsErro = 70
            End If
            lsErro = 71
        Else
            lsErro = 72
            sCBO = fGetCBOHistCargo()
            lsErro = 73
            If sCBO = "" Then
                vrOcorrencia = "Cód. Cargo ou CBO invál."
                giRet = fGravaOccor(3)
                If giRet = -1 Then
                    fGeraRegC = -1
                    GoTo Fim
                End If
            Else
                RegC.cgcCBO2002 = Format6(sCBO, "000000")
            End If
            lsErro = 74
        End If

        ' iTpOper is reset so that the next line built starts from 0 unless its event sets it
        ' again.
        iTpOper = 0

        lsErro = 75
        vlrRemCaged = 0

        ' The first opAprRem option leaves the value to fGetVlrFicha, and -1 from that call
        ' aborts. Otherwise, salary type "1" multiplies the monthly hours by the salary value, and
        ' any other type takes the salary as it is. Prefixing "0" keeps an empty field from
        ' reaching CR_fFormataValor as nothing.
        If (opAprRem(0).Value) Then
            lsErro = 76
            giRet = fGetVlrFicha
            lsErro = 77
            If giRet = -1 Then
                fGeraRegC = -1
                GoTo Fim
            End If
        Else
            lsErro = 78
            If Trim(dsetcgo.Fields("pfuTipoSalario").Value) = "1" Then
                vlrRemCaged = oLib.CR_fFormataValor(0 & dsetcgo.Fields("CHMensal").Value) * oLib.CR_fFormataValor(0 & dsetcgo.Fields("pffValorSalario").Value)
            Else
                vlrRemCaged = oLib.CR_fFormataValor(0 & dsetcgo.Fields("pffValorSalario").Value)
            End If
            lsErro = 79
        End If

        lsErro = 80
        ' Values above 999999.99 are capped so they fit the eight-digit field.
        If vlrRemCaged > 999999.99 Then vlrRemCaged = 999999.99

        lsErro = 81
        ' Removes the decimal separator: 1234.5 formats as "001234.50", and its first six plus
        ' last two characters give "00123450".
        RegC.cgcRemuneracao = Microsoft.VisualBasic.Left(Format6(vlrRemCaged, "000000.00"), 6) & Microsoft.VisualBasic.Right(Format6(vlrRemCaged, "000000.00"), 2)

        ' Weekly hours as two digits, followed by the admission day, month and four-digit year
        ' taken from vrDtAdm.
        RegC.cgcHorTrab = Format6(oLib.CR_fFormataValor(dsetcgo.Fields("CHSemanal").Value), "00")
        RegC.cgcAdmDia = Format6(Day(vrDtAdm), "0#")
        RegC.cgcAdmMes = Format6(Month(vrDtAdm), "0#")
        RegC.cgcAdmAno = Format6(Year(vrDtAdm), "000#")

        RegC.cgcNomeFunc = oLib.CR_fEliminaAcentos(dsetcgo.Fields("cgtNomeColab").Value, True)

        lsErro = 82
        ' A missing CTPS number or series becomes zeros. Present values are left-padded and cut to
        ' 8 and 4 characters, so number "12345" becomes "00012345".
        If (IsNull6(dsetcgo.Fields("pfiCTPSNumero").Value)) Then
            RegC.cgcNrCart = String6(8, "0")
        Else
            RegC.cgcNrCart = Microsoft.VisualBasic.Right("00000000" & dsetcgo.Fields("pfiCTPSNumero").Value, 8)
        End If
        lsErro = 83

        If (IsNull6(dsetcgo.Fields("pfiCTPSSerie").Value)) Then
            RegC.cgcSrCart = String6(4, "0")
        Else
            RegC.cgcSrCart = Microsoft.VisualBasic.Right("0000" & dsetcgo.Fields("pfiCTPSSerie").Value, 4)
        End If

        lsErro = 84
        If (IsNull6(dsetcgo.Fields("pfiCTPSEstado").Value)) Then
            RegC.cgcUfCart = Space(2)
        Else
            RegC.cgcUfCart = dsetcgo.Fields("pfiCTPSEstado").Value
        End If
        lsErro = 85
        lsErro = 86

        RegC.cgcFiller1 = Space(7)

        ' Only the last character of the stored race code is used, and "0" is turned into "1".
        ' With no stored value, the last character of txRacaCor is used, or a blank when that box
        ' is empty.
        If Not IsNull6(dsetcgo.Fields("pffRacaCor").Value) Then
            RegC.cgcRacaCor = Microsoft.VisualBasic.Right(Trim(dsetcgo.Fields("pffRacaCor").Value), 1)
            If RegC.cgcRacaCor = "0" Then RegC.cgcRacaCor = "1"

            'Informação padrão para atendoer ao CAGED
        Else
            If txRacaCor.Text <> "" Then
                RegC.cgcRacaCor = Microsoft.VisualBasic.Right(Trim(txRacaCor.Text), 1)
            Else
                RegC.cgcRacaCor = Space(1)
            End If
        End If
        lsErro = 87
        ' Disability codes 1, 5, 6 and 7 give "1"; any other code, or none, gives "2".
        If Not IsNull6(dsetcgo.Fields("pfiDeficFisico").Value) Then
            If dsetcgo.Fields("pfiDeficFisico").Value = 1 Or dsetcgo.Fields("pfiDeficFisico").Value = 5 Or dsetcgo.Fields("pfiDeficFisico").Value = 6 Or dsetcgo.Fields("pfiDeficFisico").Value = 7 Then
                RegC.cgcDeficFisico = "1"
            Else
                RegC.cgcDeficFisico = "2"
            End If
        Else
            RegC.cgcDeficFisico = "2"
        End If

        lsErro = 88
        ' The bond type is mapped through the VINCRAIS parameters; only a mapped "55" marks the
        ' person as an apprentice ("1"), and everything else gives "2".
        If Not IsNull6(dsetcgo.Fields("pffRAISTpVinculo").Value) Then
            vrCodRais = fGetCodRAIS("VINCRAIS", dsetcgo.Fields("pffRAISTpVinculo").Value)
            If Trim(vrCodRais) = "55" Then
                RegC.cgcAprendiz = "1"
            Else
                RegC.cgcAprendiz = "2"
            End If
        Else
            RegC.cgcAprendiz = "2"
        End If
        lsErro = 89
        ' Codes 2 and 5 give "6", and codes 0, 3 and 4 give "0". Other codes use the TPDEFIC
        ' mapping of pfiTipoDeficiencia, which is blank when unmapped or absent. A null code gives
        ' "0".
        If Not IsNull6(dsetcgo.Fields("pfiDeficFisico").Value) Then
            Select Case dsetcgo.Fields("pfiDeficFisico").Value
                Case 2, 5
                    RegC.cgcTipoDefic = "6"
                Case 0, 3, 4
                    RegC.cgcTipoDefic = "0"
                Case Else

                    If Not IsNull6(dsetcgo.Fields("pfiTipoDeficiencia").Value) Then
                        vrTipoDefic = fGetCodRAIS("TPDEFIC", dsetcgo.Fields("pfiTipoDeficiencia").Value)
                        If Trim(vrTipoDefic) = "" Then
                            RegC.cgcTipoDefic = Space(1)
                        Else
                            RegC.cgcTipoDefic = vrTipoDefic
                        End If
                    Else
                        RegC.cgcTipoDefic = Space(1)
                    End If

            End Select
        Else
            RegC.cgcTipoDefic = "0"
        End If

        ' CPF and CEP are left-padded with zeros and cut to 11 and 8 characters.
        RegC.cgcCPF = Microsoft.VisualBasic.Right("00000000000" & dsetcgo.Fields("pfiCPFNumeroDigito").Value, 11)
        RegC.cgcCEP = Microsoft.VisualBasic.Right("00000000" & dsetcgo.Fields("pesEndCEP").Value, 8)
        RegC.cgcFiller2 = Space(81)

        ' sAjustaRegFixo receives RegC before the fields are joined. The join order below is the
        ' line layout, so moving or adding a field shifts every later column.
        sAjustaRegFixo(RegC)
        RegCTx = RegC.cgcTpReg & RegC.cgcTpIdent
        RegCTx = RegCTx + RegC.cgcIdentif & RegC.cgcNumSeq
        RegCTx = RegCTx & RegC.cgcPisPasep
        RegCTx = RegCTx + RegC.cgcSexo & RegC.cgcDiaNasc & RegC.cgcMesNasc
        RegCTx = RegCTx + RegC.cgcAnoNasc & RegC.cgcInstrucao & RegC.cgcFiller0
        RegCTx = RegCTx + RegC.cgcRemuneracao & RegC.cgcHorTrab & RegC.cgcAdmDia
        RegCTx = RegCTx & RegC.cgcAdmMes & RegC.cgcAdmAno & RegC.cgcTpMovto
        RegCTx = RegCTx & RegC.cgcDiaDemis & RegC.cgcNomeFunc & RegC.cgcNrCart
        RegCTx = RegCTx & RegC.cgcSrCart & RegC.cgcFiller1
        RegCTx = RegCTx + RegC.cgcRacaCor & RegC.cgcDeficFisico & RegC.cgcCBO2002
        RegCTx = RegCTx + RegC.cgcAprendiz & RegC.cgcUfCart & RegC.cgcTipoDefic
        RegCTx = RegCTx + RegC.cgcCPF & RegC.cgcCEP & RegC.cgcFiller2

        lsErro = 90
        ' Stores the same line as a type 3 row keyed by company, branch, competence date and
        ' sequence number. CBO is left empty here, the CTPS number keeps only its last seven
        ' digits, and a blank dismissal day becomes 0 through Val.
        With oCagEsp
            lsErro = 91
            .CodEmpresa = sCodEmp
            .NroFilial = filial_ant
            .DataCompet = lsDtCompet
            .TipoRegistro = 3
            .NumSeq = vrNrSeq

            lsErro = 92
            .Reg30 = "30"
            .CodPessoa = dsetcgo.Fields("cgtCodPessoa").Value
            .NroMatrExterno = dsetcgo.Fields("pesMatrExterna").Value
            .TipoPessoa = dsetcgo.Fields("pesTipoPessoa").Value
            .PisPasep = RegC.cgcPisPasep & ""
            lsErro = 93
            .Sexo = RegC.cgcSexo
            .DataNasc = dsetcgo.Fields("pfiDataNascim").Value
            .Instrucao = RegC.cgcInstrucao
            .CBO = ""
            lsErro = 84


            .Remuneracao = vlrRemCaged
            If IsNull6(dsetcgo.Fields("CHSemanal").Value) Then
                .HorTrab = ""
            Else
                .HorTrab = dsetcgo.Fields("CHSemanal").Value
            End If

            lsErro = 85

            .DataAdm = vrDtAdm
            .TpMovto = RegC.cgcTpMovto
            .DiaDemis = Val(RegC.cgcDiaDemis)
            .NomeColab = dsetcgo.Fields("cgtNomeColab").Value


            lsErro = 86
            .NrCart = Microsoft.VisualBasic.Right(RegC.cgcNrCart, 7) & ""
            .SrCart = RegC.cgcSrCart & ""
            .UFCart = RegC.cgcUfCart & ""
            .Reg30A = "30"
            .RacaCor = RegC.cgcRacaCor & ""
            .DeficFisico = RegC.cgcDeficFisico & ""


            lsErro = 87

            .Salva()
            lsErro = 88
        End With


        lsErro = 89
        ' Writes the assembled line as a "C" record; -1 aborts the call with -1.
        giRet = fGravaCAGED("C")
        lsErro = 90
        If giRet = -1 Then
            fGeraRegC = -1
            GoTo Fim
        End If

        lsErro = 91
        ' An empty stack means GeraRegistro was reached without an event, and raising error 3
        ' sends control to TrataErro. Entry codes 1 to 5 return to the exit checks, so one
        ' employee can yield both an admission line and an exit line in the same run. Exit codes 6
        ' to 13 end the call with 0.
        If gstack.Count = 0 Then Err.Raise(3)
        Select Case gstack.Pop
            Case 1, 2, 4, 5
                GoTo pulaadmissaosim
            Case 3
                lsErro = 60
                GoTo pulaadmissaosim
            Case 6, 7, 8, 9, 10, 11, 12, 13
                GoTo Mata_Registro
        End Select

        Exit Function

    End Function

End Class
