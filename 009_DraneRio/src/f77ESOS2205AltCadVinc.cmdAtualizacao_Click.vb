' Generates eSocial worker-change records for three event types (S-2205, S-2206 and S-2306) in one
' click. It first checks the user's privilege and the prior-event state, then turns the four
' selection lists into query filters and checks the typed reference date against the responsible
' branch's starting period. Next it loads company-level settings and makes three passes, one per
' event type. Each pass walks the enabled branches and queries matching workers; for each worker
' it loads current data into oEsoS2100 and compares it field by field with the history loaded by
' sBuscaHistorico. When anything differs, it saves one or two records keyed by person code plus a
' suffix. The shared mTipoAlteracao field carries the pass number into the error handler, and the
' per-pass counts end up in a summary shown at the end.
Imports VBLibrary
Imports VB = Microsoft.VisualBasic
Partial Friend Class f77ESOS2205AltCadVinc
    Inherits VBLibrary.VB6Form

    ''' <summary>
    ''' Runs the whole generation synchronously on the UI thread. After setup, every exit goes
    ''' through Err_Form so the progress window is closed, the button re-enabled and the cursor
    ''' restored. Any runtime error is routed to Trata_Erro, which reports it and then resumes at
    ''' Err_Form.
    ''' </summary>
    Private Sub cmdAtualizacao_Click() Handles cmdAtualizacao.Click

        On Error GoTo Trata_Erro

        Dim mAlterados As New Stack(Of Integer)
        Dim rsListaVinc As ADODB.Recordset
        Dim i As Short
        Dim iDiaTmp, iMesTmp, iAnoTmp As Short
        Dim ContFilial, Cont, QtDFunc As Integer
        ' Global parameter 1 read before the passes; it chooses which value becomes each record's
        ' eSocial matricula, and stays 0 when the parameter is missing.
        Dim iMatriculaesocial As Integer
        Dim dPosCorrente As Double
        Dim mvlrInf As Double
        Dim sTpEsocial As String = ""
        Dim sCodTomador As String = ""
        Dim sCPFTomador As String = ""
        Dim GrupoAberto As String = ""
        Dim sSql As String = ""
        Dim mNrRecibo As String = ""
        Dim cotaPNE As String = ""
        Dim bExisteCota, bRetorno As Boolean
        Dim afilhoNCalculo, afilhoCalculo As Boolean
        Dim aDataInicio As Object = Nothing
        Dim aContrTrab As String = ""
        Dim mtvAlter As Integer
        ' Change date returned by the cargo/salary history lookup for '_2' and '_3' records; it
        ' replaces the typed date only when IsDate6 accepts it.
        Dim O_aDatAlter As Object = Nothing
        Dim O_aDsc As String = ""
        Dim O_iCodMatr As Integer
        Dim O_iCicloAudit As Integer
        ' Lookup mode passed to fGetDataAltHistCargoSalarioGratif: 0 for the cargo/salary ('_2')
        ' records and for the category-3 motive lookup, 1 for the função ('_3') record.
        Dim mCodPesqueryBuscaVinc2 As Short
        ' Records saved in the current pass; it restarts at 0 for each pass and is copied into the
        ' matching per-event total when the pass ends.
        Dim ContRegAAlterar As Integer
        Dim dTimerBarra As Double
        Dim mCodFil() As Short

        ' Stops silently, without touching the progress window, the button or the cursor, when the
        ' user lacks privilege 2 for lsUsrPrivInd.
        If Not CR77Lib.CR_f76ChecaUsrPriv(lsUsrPrivInd, CType(2, CRSegMgr80.crEnumPrivilegios), 0) Then
            Exit Sub
        End If

        ' A True result from CR_f77CtrGerEventoPrevio for any of the three events aborts the run
        ' before any data is read. Each check jumps to Err_Form, which still calls
        ' oProgresso.CR_Termina and re-enables the button.
        If oModObj.CR_f77CtrGerEventoPrevio("S-2205") Then
            GoTo Err_Form
        End If

        If oModObj.CR_f77CtrGerEventoPrevio("S-2206") Then
            GoTo Err_Form
        End If

        If oModObj.CR_f77CtrGerEventoPrevio("S-2306") Then
            GoTo Err_Form
        End If

        Dim iTotLsDadosItem1 As Short
        Dim iLin As Short

        ' Each selection array keeps slot 0 unused and stores the n-th selected item at index n,
        ' so UBound6 equals the number of selected items and 0 means no filter. For example,
        ' selecting the 2nd and 5th branch entries fills mCodFil(1) and mCodFil(2), giving UBound
        ' 2.
        ReDim Preserve mCodFil(0)
        If Me.lstDados.Item(0).SelCount > 0 Then
            iTotLsDadosItem1 = 0
            For iLin = 0 To Me.lstDados.Item(0).ListCount - 1
                If Me.lstDados.Item(0).Selected(iLin) = True Then
                    iTotLsDadosItem1 = iTotLsDadosItem1 + 1
                    ReDim Preserve mCodFil(iTotLsDadosItem1)
                    ' The code is the text before the item's dash, converted with Val.
                    mCodFil(iTotLsDadosItem1) = Val(Trim(VB.Left(lstDados.Item(0).List(iLin), VB.InStr(lstDados.Item(0).List(iLin), "-") - 1)))
                End If
            Next iLin
        End If

        ' Lotação codes are kept as trimmed text taken from before the dash, because they are
        ' later placed between quotes in the SQL instead of being converted with Val.
        Dim mCodLotacao() As String
        ReDim Preserve mCodLotacao(0)
        If Me.lstDados.Item(1).SelCount > 0 Then
            iTotLsDadosItem1 = 0
            For iLin = 0 To Me.lstDados.Item(1).ListCount - 1
                If Me.lstDados.Item(1).Selected(iLin) = True Then
                    iTotLsDadosItem1 = iTotLsDadosItem1 + 1
                    ReDim Preserve mCodLotacao(iTotLsDadosItem1)
                    mCodLotacao(iTotLsDadosItem1) = Trim(VB.Left(lstDados.Item(1).List(iLin), VB.InStr(lstDados.Item(1).List(iLin), "-") - 1))
                End If
            Next iLin
        End If

        ' Unlike the other lists, person types always produce a filter: with nothing selected,
        ' every entry in the list is taken. The query is therefore limited to the types the list
        ' shows, whether or not the user picked any.
        Dim mCodTipoPess() As String
        ReDim Preserve mCodTipoPess(0)
        If Me.lstDados.Item(2).SelCount > 0 Then
            iTotLsDadosItem1 = 0
            For iLin = 0 To Me.lstDados.Item(2).ListCount - 1
                If Me.lstDados.Item(2).Selected(iLin) = True Then
                    iTotLsDadosItem1 = iTotLsDadosItem1 + 1
                    ReDim Preserve mCodTipoPess(iTotLsDadosItem1)
                    mCodTipoPess(iTotLsDadosItem1) = Trim(VB.Left(lstDados.Item(2).List(iLin), VB.InStr(lstDados.Item(2).List(iLin), "-") - 1))
                End If
            Next iLin
        Else
            iTotLsDadosItem1 = 0
            For iLin = 0 To Me.lstDados.Item(2).ListCount - 1
                iTotLsDadosItem1 = iTotLsDadosItem1 + 1
                ReDim Preserve mCodTipoPess(iTotLsDadosItem1)
                mCodTipoPess(iTotLsDadosItem1) = Trim(VB.Left(lstDados.Item(2).List(iLin), VB.InStr(lstDados.Item(2).List(iLin), "-") - 1))
            Next iLin
        End If

        ' Person codes are read from the last 10 characters of each entry, so Val turns a suffix
        ' such as '0000001234' into 1234. With nothing selected the array stays at UBound 0, which
        ' also switches on the mteUltSituacao filter in each query.
        Dim mMatrícula() As Integer
        ReDim Preserve mMatrícula(0)
        If Me.lstDados.Item(3).SelCount > 0 Then
            iTotLsDadosItem1 = 0
            For iLin = 0 To Me.lstDados.Item(3).ListCount - 1
                If Me.lstDados.Item(3).Selected(iLin) = True Then
                    iTotLsDadosItem1 = iTotLsDadosItem1 + 1
                    ReDim Preserve mMatrícula(iTotLsDadosItem1)
                    mMatrícula(iTotLsDadosItem1) = Val(VB.Right(lstDados.Item(3).List(iLin), 10))
                End If
            Next iLin
        End If

        ' The typed reference date must parse before anything else runs. Otherwise message 22/64
        ' is shown and focus returns to the field, and the method exits before the cursor or the
        ' button has been changed.
        If Not VB6Methods.IsDate6(Me.txeDataReferencia.FormattedText) Then
            oErr.CR_Msg(22, 64, "Crítica")
            Me.txeDataReferencia.SetFocus()
            Exit Sub
        End If

        ' The hourglass is set only after date validation; Err_Form restores the default cursor on
        ' every later exit.
        MousePointer = VBRUN.MousePointerConstants.vbHourglass

        ' dDataOrig ends up as a rebuilt month-end date string, while dData_Temp keeps the date
        ' exactly as typed. dDataOrig is later passed to the dependents, leave and cargo/salary
        ' history lookups; dData_Temp is the default change date of saved records.
        Dim dDataOrig As Object
        dDataOrig = txeDataReferencia.FormattedText

        Dim dData_Temp As Object
        dData_Temp = dDataOrig
        iAnoTmp = VB.Year(dDataOrig)
        iMesTmp = VB.Month(dDataOrig)
        iDiaTmp = oLib.CR_fUltimoDiaMes(iMesTmp, iAnoTmp)
        ' Zero-pads day and month with '0#' and rebuilds a dd/mm/yyyy string. For a reference of
        ' 15/03/2024, with CR_fUltimoDiaMes returning 31, the result is '31/03/2024'; a day of 9
        ' would become '09'.
        dDataOrig = VB6Methods.Format6(VB6Methods.Format6(iDiaTmp, "0#") & "/" & VB6Methods.Format6(iMesTmp, "0#") & "/" & CStr(iAnoTmp), "dd/mm/yyyy")

        Dim ParamFilial As Object = Nothing
        ' The employer's branch (eSocial company parameter 1) whose parameter 1 is read below.
        iFilialResp = Val(CR77Lib.oModObj.CR_f77GetParamEmpESocial(HSIS.CodEmpresa, 1))
        ' oParFil reads one branch parameter per MontaSet: company, branch and sequence number are
        ' set first, and Retorno 0 means the value is in FilConteudoParam. The same object is
        ' reused below for parameters 20 and 630, so each block must set all three keys again.
        With oParFil

            .FilCodEmpresa = HSIS.CodEmpresa
            .FilNroFilial = iFilialResp
            .FilNroSequencial = 1
            .MontaSet()
            If .Retorno = 0 Then
                ParamFilial = .FilConteudoParam
                ' Branch parameter 1 is read as year in its first 4 characters and month in its
                ' last 2. For example, "202401" becomes "01/01/2024".
                iAnoTmp = VB.Left(CStr(ParamFilial), 4)
                iMesTmp = VB.Right(CStr(ParamFilial), 2)
                iDiaTmp = "01"
                ParamFilial = VB6Methods.Format6(VB6Methods.Format6(iDiaTmp, "0#") & "/" & VB6Methods.Format6(iMesTmp, "0#") & "/" & CStr(iAnoTmp), "dd/mm/yyyy")
            End If
        End With

        If VB6Methods.IsDate6(txeDataReferencia.FormattedText) Then

            ' Both dates are formatted as yyyy/mm/dd so that plain string comparison orders them
            ' chronologically. With a branch parameter of 202401, a reference of 31/12/2023 gives
            ' '2023/12/31' < '2024/01/01' and is rejected.
            If VB6Methods.Format6(txeDataReferencia.FormattedText, "yyyy/mm/dd") < VB6Methods.Format6(ParamFilial, "yyyy/mm/dd") Then
                VB6Methods.MsgBox6("ATENÇÃO - Eventos de Alteração não podem ser gerados com data inferior a " & ParamFilial & "!", MsgBoxStyle.Critical, "Crítica")
                GoTo Err_Form
            End If

        End If

        ' The progress window is set up without global activation and without a cancel option, so
        ' a pass cannot be interrupted by the user; CR_SetProgresso starts it at 0 with an empty
        ' caption.
        With oProgresso
            .CR_iAtivaGlobal = False
            .CR_iPermiteInterromper = False
            .CR_iTituloJanela = "Alterações Cadastrais/Contratuais"
            .CR_iTituloProcesso = "Processando..."
            Dim iCtr As Short
            iCtr = .CR_SetProgresso("", 0)
        End With

        ' Loads the company record for HSIS.CodEmpresa. Any return other than 0 aborts the run.
        ' sTipoEmpresa later chooses the inscription number source and becomes tpInscricao on
        ' every record.
        With oEmp
            .CR_CodEmpresa = HSIS.CodEmpresa
            .CR_TotalSet = False
            .CR_BuscaEmpresas()
            Select Case .CR_Retorno
                Case 0
                    sTipoEmpresa = .CR_TipoEmpresa
                Case Else
                    GoTo Err_Form
            End Select
        End With

        ' The responsible branch is read again from company eSocial parameter 1. A zero result,
        ' which Val also gives for a missing or non-numeric value, stops the run with a message.
        iFilialResp = Val(CR77Lib.oModObj.CR_f77GetParamEmpESocial(HSIS.CodEmpresa, 1))

        If iFilialResp = 0 Then
            VB6Methods.MsgBox6("Defina a filial matriz/empregador em Parâmetros de Empresa eSocial (parâmetro nro. 1)!", MsgBoxStyle.Critical, "Crítica")
            GoTo Err_Form
        Else
            ' The button is disabled only after all early checks have passed; Err_Form re-enables
            ' it on every later exit, including errors.
            Me.cmdAtualizacao.Enabled = False

            ' Habilitado 9 with TotalSet False reads just the responsible branch. Company type 1
            ' takes the full CGC and any other type takes the CPF number as sNrInEmpresa, which
            ' feeds nrInscricao for every record. A failed lookup leaves sNrInEmpresa as it was.
            oFilial.CodEmpresa = HSIS.CodEmpresa
            oFilial.NroFilial = iFilialResp
            oFilial.Habilitado = 9
            oFilial.TotalSet = False
            oFilial.MontaSet()
            Select Case oFilial.Retorno
                Case 0
                    If Val(sTipoEmpresa) = 1 Then
                        sNrInEmpresa = oFilial.CGCCompleto
                    Else
                        sNrInEmpresa = oFilial.CPFNumero
                    End If
            End Select
        End If

        ' Global parameter 1 selects how each record's matricula is built in the employee loop; if
        ' it is missing, iMatriculaesocial stays 0 and CR_f77GetMatrESocial supplies the value.
        With oParGlo
            .GloNroSequencial = 1
            .TotalSet = False
            .MontaSet()
            If .Retorno = 0 Then
                iMatriculaesocial = Val(.GloConteudoParam)
            End If
        End With

        ' Branch parameter 20 holds the legal nature code that, through Val, is passed to
        ' ESO_NrInsc_NatJur when the inscription number is built.
        With oParFil
            .FilCodEmpresa = HSIS.CodEmpresa
            .FilNroFilial = iFilialResp
            .FilNroSequencial = 20
            .MontaSet()
            If .Retorno = 0 Then
                sNatJuridica = .FilConteudoParam
            End If
        End With

        ' Branch parameter 630 is mandatory and stops the run when missing. Its value becomes
        ' tpAmb on every record, and a value of 2 also makes the no-start-record case skip the
        ' worker without a message.
        With oParFil
            .FilCodEmpresa = HSIS.CodEmpresa
            .FilNroFilial = iFilialResp
            .FilNroSequencial = 630
            .MontaSet()
            If .Retorno = 0 Then
                iIdentifAmbiente = .FilConteudoParam
            Else
                VB6Methods.MsgBox6("Informe o parametro de Filial nº 630", MsgBoxStyle.Information)
                GoTo Err_Form
            End If
        End With

        ' Per-event totals for the summary; each is filled from ContRegAAlterar at the end of its
        ' own pass.
        Dim ArqEstag1 As Short, QtdAlt_S_2205 As Integer = 0
        Dim QtdAlt_S_2206 As Integer = 0
        Dim QtdAlt_S_2306 As Integer = 0

        If ArqEstag1 <> 0 Then VB6FileMethods.FileClose6(ArqEstag1)
        oResumo = Nothing

        ' A fresh summary logger is created for each run and its header lines are written before
        ' any pass. The file name shown in the header pads the station number to four digits, so
        ' station 7 gives the suffix '0007'.
        oResumo = New CRResMgr80.CRGerenciadorResumos
        With oResumo
            .CR_DirTemp = HSIS.DiretorioTemp
            .CR_NomeArquivo = "Log_S2205_S2206_S2306_"
            .CR_Formato = 0
            .CR_NroEstacao = HSIS.NroEstacao
            .CR_Titulo = "Resumo de Geração do Evento S-2205 S-2206 S-2306 "
            .CR_GravaTexto(HSIS.CodEmpresa & " - " & HSIS.NomeEmpresa)
            .CR_GravaTexto("Data Corrente: " & VB.Today)
            .CR_GravaTexto("Hora Corrente: " & TimeOfDay)
            .CR_GravaTexto("Arquivo: " & HSIS.DiretorioTemp & "Log_S2205_S2206_S2306_" & Microsoft.VisualBasic.Right("0000" & HSIS.NroEstacao, 4) & ".txt")
            .CR_GravaTexto("----------------------------------------------------------------------------------------------------------------------------------------------------")
            .CR_GravaTexto(" ")
        End With

        ' Pass 1 generates S-2205, pass 2 S-2206 and pass 3 S-2306. mTipoAlteracao drives the SQL
        ' bond filter, the event code, which fields are compared, and the progress and error
        ' titles.
        For i = 1 To 3
            ContRegAAlterar = 0
            mTipoAlteracao = i

            ' Waits until more than one second has passed since this pass began, or the clock
            ' passes midnight. HoraChave has one-second resolution, so each event type's pass gets
            ' a generation time distinct from the previous pass.
            dTimerBarra = VB6Methods.Timer6()
            Do While True
                If VB6Methods.Timer6() > dTimerBarra + 1 OrElse VB6Methods.Timer6() < dTimerBarra Then
                    Exit Do
                End If
                System.Threading.Thread.Sleep(50)
            Loop
            ' DataChave and HoraChave stamp DataGeracao and HoraGeracao on every record of this
            ' pass. The summary's 'Geração' line shows the values of the last pass.
            DataChave = VB6Methods.Format6(VB.Today, "dd/mm/yyyy")
            HoraChave = VB6Methods.Format6(VB.TimeOfDay, "hh:mm:ss")

            ' The reference date is read and rebuilt again at the start of each pass, so dDataOrig
            ' and dData_Temp hold the same values in all three passes.
            dDataOrig = txeDataReferencia.FormattedText

            dData_Temp = dDataOrig
            iAnoTmp = VB.Year(dDataOrig)
            iMesTmp = VB.Month(dDataOrig)
            iDiaTmp = oLib.CR_fUltimoDiaMes(iMesTmp, iAnoTmp)
            dDataOrig = VB6Methods.Format6(VB6Methods.Format6(iDiaTmp, "0#") & "/" & VB6Methods.Format6(iMesTmp, "0#") & "/" & CStr(iAnoTmp), "dd/mm/yyyy")

            ' The full branch set (Habilitado 9, TotalSet True) is walked once only to count its
            ' rows for the progress step. It is then opened again below because the counting loop
            ' leaves the set exhausted.
            With oFilial
                .CodEmpresa = HSIS.CodEmpresa
                .Habilitado = 9
                .TotalSet = True
                .MontaSet()
            End With

            ContFilial = 0
            While oFilial.Retorno = 0
                ContFilial = ContFilial + 1
                oFilial.LeProximo()
            End While

            ' Each branch advances the bar by 100 / ContFilial percent. With 4 branches the step
            ' is 25, so after the second branch CShort(2 * 25) shows 50.
            If ContFilial <> 0 Then
                dPosCorrente = 100 / ContFilial
                Cont = 0
            End If

            ' QtDFunc counts rows fetched in this pass across all branches, including workers
            ' skipped later. It is compared with the number of selected persons to stop the branch
            ' loop early.
            QtDFunc = 0
            With oFilial
                .CodEmpresa = HSIS.CodEmpresa
                .Habilitado = 9
                .TotalSet = True
                .MontaSet()
            End With

            ' Runs one query per branch. The base query selects this company's and branch's
            ' external matriculas that are not candidates, joined to the person, functional and
            ' person-type tables. Single quotes in text values are doubled before the values are
            ' placed between quotes.
            While oFilial.Retorno = 0

                sSql = "SELECT mteCodPessoa, mteNroMatrExterno, mteNomeExtenso, TIPO_PESSOA.*"
                sSql = sSql & " FROM MATRICULA_EXTERNA, PESSOA_FUNC, PESSOA_PESS, TIPO_PESSOA"
                sSql = sSql & " WHERE mteCodEmpresa = '" & Replace(oFilial.CodEmpresa, "'", "''") & "'"
                sSql = sSql & " AND mteNroFilial = " & CStr(oFilial.NroFilial)
                sSql = sSql & " AND mteCodPessoa =  pesCodPessoa"
                sSql = sSql & " AND mteCodPessoa =  pfuCodPessoa"
                sSql = sSql & " AND pesTipoPessoa =  tppCodTipoPessoa"
                sSql = sSql & " AND mteCandidato = 0"

                ' When no person is selected, persons whose mteUltSituacao is '3' are left out.
                ' When persons are selected, they are included whatever their last situation.
                If VB6ArrayMethods.UBound6(mMatrícula, 1) = 0 Then
                    sSql = sSql & " AND mteUltSituacao <> '3'"
                End If

                ' Bond-type filter per pass: S-2205 takes tppESTipoVinculo 1 and 2, S-2206 only 1,
                ' and S-2306 only 2.
                If mTipoAlteracao = 1 Then
                    sSql = sSql & " AND (tppESTipoVinculo = 1 or tppESTipoVinculo = 2)"
                ElseIf mTipoAlteracao = 2 Then
                    sSql = sSql & " AND tppESTipoVinculo = 1"
                Else
                    sSql = sSql & " AND tppESTipoVinculo = 2"
                End If

                ' Builds an IN list from the selected branch codes; for example, codes 5 and 12
                ' give ' AND mteNroFilial In (5,12)'. Because the query also requires the current
                ' branch, branches outside the list return no rows but are still visited and
                ' counted in the progress.
                If Me.lstDados.Item(0).SelCount > 0 Then
                    For iLin = 1 To VB6ArrayMethods.UBound6(mCodFil, 1)
                        If iLin = 1 Then
                            sSql = sSql & " AND mteNroFilial In (" & CStr(mCodFil(iLin))
                        Else
                            sSql = sSql & "," & CStr(mCodFil(iLin))
                        End If
                    Next iLin
                    sSql = sSql & ")"
                End If

                ' Lotação codes are quoted text, so the codes A1 and B2 give " AND pfuCodLotacao
                ' In ('A1','B2')".
                If Me.lstDados.Item(1).SelCount > 0 Then
                    For iLin = 1 To VB6ArrayMethods.UBound6(mCodLotacao, 1)
                        If iLin = 1 Then
                            sSql = sSql & " AND pfuCodLotacao In ('" & Replace(mCodLotacao(iLin), "'", "''") & "'"
                        Else
                            sSql = sSql & ",'" & Replace(mCodLotacao(iLin), "'", "''") & "'"
                        End If
                    Next iLin
                    sSql = sSql & ")"
                End If

                ' The person-type IN list is added to every query, built from either the selected
                ' types or every listed type.
                For iLin = 1 To VB6ArrayMethods.UBound6(mCodTipoPess, 1)
                    If iLin = 1 Then
                        sSql = sSql & " AND pesTipoPessoa In ('" & Replace(mCodTipoPess(iLin), "'", "''") & "'"
                    Else
                        sSql = sSql & ",'" & Replace(mCodTipoPess(iLin), "'", "''") & "'"
                    End If
                Next iLin
                sSql = sSql & ")"

                ' Selected person codes are matched against mteCodPessoa; for example, ' AND
                ' mteCodPessoa In (1234,5678)'.
                If Me.lstDados.Item(3).SelCount > 0 Then
                    For iLin = 1 To VB6ArrayMethods.UBound6(mMatrícula, 1)
                        If iLin = 1 Then
                            sSql = sSql & " AND mteCodPessoa In (" & CStr(mMatrícula(iLin))
                        Else
                            sSql = sSql & "," & CStr(mMatrícula(iLin))
                        End If
                    Next iLin
                    sSql = sSql & ")"
                End If

                ' Ordering by person code makes each branch's workers be processed, and saved, in
                ' ascending code order.
                sSql = sSql & " ORDER BY mteCodPessoa ASC"

                ' The recordset is read forward through MoveNext and closed after each branch. The
                ' loop body reads mteCodPessoa, mteNroMatrExterno, mteNomeExtenso and the
                ' tipo_pessoa columns from it.
                rsListaVinc = HSIS.BDConexao.Execute(sSql)

                If Not rsListaVinc.EOF Then
                    Do While Not rsListaVinc.EOF()
                        QtDFunc = QtDFunc + 1

                        ' Loads the person's personal and functional data into oCadPes; most field
                        ' values below come from this object. A non-zero CR_oRetorno skips the
                        ' worker.
                        With oCadPes
                            .CR_iPessoaFisica = True
                            .CR_EEMCodEmpresa = oFilial.CodEmpresa
                            .CR_EEMCodPessoa = rsListaVinc.Fields("mteCodPessoa").Value
                            'Requisito 22699
                            .CR_BuscaDadosPessoais()
                            .CR_BuscaDadosFuncionais()

                            Select Case .CR_oRetorno
                                Case 0

                                Case Else
                                    ' When the application path ends with '\PRJ' the message is
                                    ' suppressed, but the worker is skipped either way. The same
                                    ' pattern is used for the GRPS check below.
                                    If Microsoft.VisualBasic.Right(VisualBasic6_Support.App6.Path, 4) = "\PRJ" Then
                                    Else
                                        VB6Methods.MsgBox6("Colaborador inexistente no cadastro! " & rsListaVinc.Fields("mteNroMatrExterno").Value & "-" & rsListaVinc.Fields("mteNomeExtenso").Value & " (Cód.Pessoa: " & rsListaVinc.Fields("mteCodPessoa").Value & ")", MsgBoxStyle.Critical, "Crítica")
                                    End If
                                    GoTo PulaLeitura
                            End Select
                        End With

                        ' Contract start date, used as DtAdmissao in the S-2206 and S-2306 passes.
                        aDataInicio = oCadPes.CR_PFUDtInicioContrato

                        ' Loads the worker's GRPS entry with TpAcesso 1. It supplies the
                        ' recolhimento type that selects the workplace inscription and, for
                        ' category 104, the workplace address. A missing entry skips the worker.
                        With oGRPS
                            .CodEmpresa = HSIS.CodEmpresa
                            .CodGRPS = oCadPes.CR_PFUCodGRPS
                            .TpAcesso = 1
                            .MontaSet()

                            Select Case .Retorno
                                Case 0

                                Case Else
                                    If Microsoft.VisualBasic.Right(VisualBasic6_Support.App6.Path, 4) = "\PRJ" Then
                                    Else
                                        VB6Methods.MsgBox6("GPS inexistente para o colaborador no cadastro! " & rsListaVinc.Fields("mteNroMatrExterno").Value & "-" & rsListaVinc.Fields("mteNomeExtenso").Value & " (Cód.Pessoa: " & rsListaVinc.Fields("mteCodPessoa").Value & ")", MsgBoxStyle.Critical, "Crítica")
                                    End If
                                    GoTo PulaLeitura
                            End Select
                        End With

                        sTpEsocial = oGRPS.ESTipoRecolhimento & vbNullString

                        ' Maps the recolhimento type to a workplace inscription type and number.
                        ' Types 1, 2, 4, 5, 6, 8, 9, 10, 90 and 91 give '1' with the branch CGC; 3
                        ' gives '4' with the CEI code; 7 and 11 give '2' with the tomador CPF; 21
                        ' to 24 give '3' with the CAEPF. Any other value, including an empty one
                        ' that Val turns into 0, skips the worker in every pass, although only the
                        ' S-2206 pass uses the result.
                        Select Case Val(sTpEsocial)

                            Case 1, 2, 4, 5, 6, 8, 9, 10, 90, 91
                                sCodTomador = "1"
                                sCPFTomador = oFilial.CGCCompleto

                            Case 3
                                sCodTomador = "4"
                                sCPFTomador = oGRPS.CodCEIRecolhCEI

                            Case 7, 11
                                sCodTomador = "2"
                                sCPFTomador = oGRPS.ESCPFTomador

                            Case 21, 22, 23, 24
                                sCodTomador = "3"
                                sCPFTomador = oGRPS.CodCAEPF

                            Case Else
                                GoTo PulaLeitura

                        End Select

                        ' mResultados holds one change flag per field position, with 1 meaning
                        ' changed. Positions 1 to 204 are later written out as the digits of
                        ' ChaveAlteracao, so each field's index is fixed and must not be reused.
                        ' All flags start at 0 for each worker.
                        Dim mResultados(204) As Short

                        'Limpa o Vetor de Resultados
                        For iLin = 0 To 204
                            mResultados(iLin) = 0
                        Next iLin

                        ' oEsoS2100 is one reusable record object. For each worker,
                        ' sLimpaPropriedades runs first; then header fields, history, current
                        ' values and keys are set, and Salva writes the record. The same object
                        ' can be saved twice per worker with different suffixes.
                        With oEsoS2100
                            sLimpaPropriedades()
                            .DataGeracao = DataChave
                            .HoraGeracao = HoraChave
                            .CodEmpresa = oFilial.CodEmpresa
                            .NroFilial = oFilial.NroFilial
                            .cpfTrab = oCadPes.CR_PFICPFNumeroDigito
                            .CodPessoa = rsListaVinc.Fields("mteNroMatrExterno").Value
                            ' Provisional key with suffix '_1'; before each save it is set again
                            ' to the person code plus the chosen suffix.
                            .chvIdentificacao = rsListaVinc.Fields("mteCodPessoa").Value & "_1"

                            ' Matricula source by global parameter 1: 1 uses the external
                            ' matricula number, 2 the registration number, and 3 the company code
                            ' followed by the person code padded to 12 digits (company '01' and
                            ' person 345 give '01000000000345'). Any other value uses
                            ' CR_f77GetMatrESocial.
                            If iMatriculaesocial = 1 Then
                                .matricula = CStr(rsListaVinc.Fields("mteNroMatrExterno").Value)
                            ElseIf iMatriculaesocial = 2 Then
                                .matricula = CStr(oCadPes.CR_PFFNroRegistro)
                            ElseIf iMatriculaesocial = 3 Then
                                .matricula = oFilial.CodEmpresa & VB6Methods.Format6(rsListaVinc.Fields("mteCodPessoa").Value, "000000000000")
                            Else
                                .matricula = oModObj.CR_f77GetMatrESocial(rsListaVinc.Fields("mteCodPessoa"))
                            End If

                            .cadIni = "N"
                            .ESTipoCategoria = 0 & rsListaVinc.Fields("tppESTipoCategoria").Value
                            .ESTipoVinculo = 0 & rsListaVinc.Fields("tppESTipoVinculo").Value
                            .DtInicioIntervGeracao = ""
                            .DtFinalIntervGeracao = ""
                            ' DtGeracao keeps the reference date exactly as typed, not the rebuilt
                            ' month-end date.
                            .DtGeracao = txeDataReferencia.FormattedText
                            .IndExportacao = "S"
                            .Exportado = ""

                            ' The event code set here is also passed to sBuscaHistorico and
                            ' CR_f77GetIdEvento, so history and event IDs are kept per event type.
                            If mTipoAlteracao = 1 Then
                                .Evento = "S-2205"
                            ElseIf mTipoAlteracao = 2 Then
                                .Evento = "S-2206"
                            ElseIf mTipoAlteracao = 3 Then
                                .Evento = "S-2306"
                            End If

                            ' Loads the last recorded values for this company, branch, person and
                            ' event into the H-prefixed properties that every comparison below
                            ' uses. A Retorno of 1 is handled as the worker having no start
                            ' record.
                            .sBuscaHistorico(oFilial.CodEmpresa, oFilial.NroFilial, rsListaVinc.Fields("mteCodPessoa").Value, .Evento)

                            If .Retorno = 1 Then

                                ' With the unconditional-generation box unchecked, a worker
                                ' without history is skipped. The skip is silent when the
                                ' application path ends in '\PRJ' or the environment parameter is
                                ' 2, and shows a message otherwise. With the box checked,
                                ' processing continues with the comparisons below.
                                If chkGerIncond.Value = VBRUN.CheckBoxConstants.vbUnchecked Then

                                    bHistAnterior = False

                                    If Microsoft.VisualBasic.Right(VisualBasic6_Support.App6.Path, 4) = "\PRJ" _
                                    Or iIdentifAmbiente = 2 Then
                                        GoTo PulaLeitura
                                    Else
                                        VB6Methods.MsgBox6("Colaborador sem registro de início de atividade! " & rsListaVinc.Fields("mteNroMatrExterno").Value & "-" & rsListaVinc.Fields("mteNomeExtenso").Value & " (Cód.Pessoa: " & rsListaVinc.Fields("mteCodPessoa").Value & ")", MsgBoxStyle.Critical, "Crítica")
                                        GoTo PulaLeitura
                                    End If
                                End If

                            Else

                                bHistAnterior = True

                            End If

                            ' Header fields shared by all three events. nrInscricao comes from
                            ' ESO_NrInsc_NatJur using the company type, the legal nature from
                            ' branch parameter 20, and the CGC or CPF read for the responsible
                            ' branch.
                            .versao = vbNullString
                            .tpAmb = iIdentifAmbiente
                            .procEmi = 1
                            .verProc = "Mitadex_" & HSIS.VERSAO
                            .tpInscricao = Val(sTipoEmpresa)
                            .nrInscricao = CR77Lib.ESO_NrInsc_NatJur((.tpInscricao), Val(sNatJuridica), sNrInEmpresa)

                            'Requisito 24080 - Padrão Mitadex E-Social

                            Dim bMudouDadIni As Boolean = False
                            ' bMudouDadIni is set by any compared difference and decides whether
                            ' anything is saved. A cargo code or fixed-salary change sets
                            ' bMudouCodCargo, and a função change sets bMudouCodFuncao; these pick
                            ' the '_2' and '_3' records. bGerarInvalido is set only in the S-2205
                            ' pass and picks the '_1' record. All four restart as False for each
                            ' worker.
                            Dim bMudouCodCargo As Boolean = False
                            Dim bMudouCodFuncao As Boolean = False
                            Dim bGerarInvalido As Boolean = False

                            ' Name, NIS, category, activity nature, cargo, função and salary are
                            ' filled before the pass-specific blocks, but are compared only in the
                            ' passes that use them. Each text value goes through ESO_Valida_Texto
                            ' with that field's length, 70 for the name.
                            .nomeTrab = CR77Lib.ESO_Valida_Texto((oCadPes.CR_EEMNomeExtenso), 70)
                            'Novo Ajuste - Requisito 9495 ( Ambiental )
                            'TRABALHADORES SEM VÍNCULO DE EMPREGO/ESTATUTÁRIO – INFORMAÇÕES TOMADOR E OBRA DE CONSTRUÇÃO CIVIL
                            Select Case oCadPes.CR_PFUESCodCateg
                                ' Categories 901, 903 and 904 are sent with an empty NIS; every
                                ' other category uses the PIS number with check digit.
                                Case "901",
                                     "903",
                                     "904"
                                    .nisTrab = ""
                                Case Else
                                    .nisTrab = oCadPes.CR_PFIPISNumeroDigito
                            End Select

                            .codCateg = oCadPes.CR_PFUESCodCateg

                            .natAtividade = oCadPes.CR_PFFESNatAtividade
                            .CodCargo = CR77Lib.ESO_Valida_Texto((oCadPes.CR_PFFCodCargo), 30)
                            ' CodFuncao is always empty here, so a função change is flagged only
                            ' when the history holds a non-empty code.
                            .CodFuncao = ""

                            ' Salary value, unit and variable-salary description are compared only
                            ' in the S-2206 and S-2306 passes, with flags 123 to 125.
                            .vlrSalFixo = oCadPes.CR_PFFValorSalario
                            .unidSalFixo = oModObj.CR_fGetTipoSalESocial(oCadPes.CR_PFUTipoSalario)
                            .descSalVariavel = CR77Lib.ESO_Valida_Texto(oModObj.CR_fGetDescrCarac("TIPOSAL", (oCadPes.CR_PFFESUnidSalVariavel)), 255)

                            ' S-2205 pass: each personal field is filled from oCadPes, and a
                            ' mismatch with its H-prefixed counterpart sets that field's own flag
                            ' (7, then 29 to 96) together with bMudouDadIni. No field uses index
                            ' 59, so that digit of the key stays 0.
                            If mTipoAlteracao = 1 Then

                                If .nisTrab <> .HnisTrab Then
                                    mResultados(7) = 1
                                    bMudouDadIni = True
                                End If

                                If .nomeTrab <> .HnomeTrab Then
                                    mResultados(29) = 1
                                    bMudouDadIni = True
                                End If

                                ' Sex code '0' becomes 'F'; any other value, including an empty
                                ' one, becomes 'M'.
                                .Sexo = IIf(oCadPes.CR_PFISexo = "0", "F", "M")

                                If .Sexo <> .HSexo Then
                                    mResultados(30) = 1
                                    bMudouDadIni = True
                                End If

                                ' Race, marital status, education and nationality are translated
                                ' from internal codes through CR_fGetCodPteCarac with the table
                                ' names shown. Val turns an empty lookup result into 0.
                                .RacaCor = Val(oModObj.CR_fGetCodPteCarac("RACACOR", (oCadPes.CR_PFFRacaCor), 0))
                                If .RacaCor <> .HRacaCor Then
                                    mResultados(31) = 1
                                    bMudouDadIni = True
                                End If

                                .EstadoCivil = Val(oModObj.CR_fGetCodPteCarac("ESTCIVIL", (oCadPes.CR_PFIEstadoCivil), 0))
                                If .EstadoCivil <> .HEstadoCivil Then
                                    mResultados(32) = 1
                                    bMudouDadIni = True
                                End If

                                ' Education passes through Val before ESO_Valida_Texto with length
                                ' 2, so a lookup result of '07' is stored and compared as '7'.
                                .grauInstrucao = CR77Lib.ESO_Valida_Texto((Val(oModObj.CR_fGetCodPteCarac("GRAUINST", (oCadPes.CR_PFIGrauInstrucao), 1))), 2)
                                If .grauInstrucao <> .HgrauInstrucao Then
                                    mResultados(33) = 1
                                    bMudouDadIni = True
                                End If

                                .nmSoc = CR77Lib.ESO_Valida_Texto((oCadPes.CR_pfiNomeSocial), 70)
                                If .nmSoc <> .HnmSoc Then
                                    mResultados(34) = 1
                                    bMudouDadIni = True
                                End If

                                ' Dates from oCadPes are assigned and compared as they are,
                                ' without formatting, so their representation must match the
                                ' history's for an equal value to count as unchanged.
                                .dtNascto = oCadPes.CR_PFIDataNascimento
                                If .dtNascto <> .HdtNascto Then
                                    mResultados(35) = 1
                                    bMudouDadIni = True
                                End If

                                .codMunicipioNascto = oCadPes.CR_PFIESNascCodMunicipio
                                If .codMunicipioNascto <> .HcodMunicipioNascto Then
                                    mResultados(36) = 1
                                    bMudouDadIni = True
                                End If

                                .ufNascto = CR77Lib.ESO_Valida_Texto((oCadPes.CR_PFIEstadoNascimento), 2)
                                If .ufNascto <> .HufNascto Then
                                    mResultados(37) = 1
                                    bMudouDadIni = True
                                End If

                                .paisNascto = CR77Lib.ESO_Valida_Texto((oCadPes.CR_PFIESNascCodPaisNascto), 3)
                                If .paisNascto <> .HpaisNascto Then
                                    mResultados(38) = 1
                                    bMudouDadIni = True
                                End If

                                .paisNacionalidade = CR77Lib.ESO_Valida_Texto(oModObj.CR_fGetCodPteCarac("NACIONAL", (oCadPes.CR_PFINacionalidade), 0), 3)
                                If .paisNacionalidade <> .HpaisNacionalidade Then
                                    mResultados(39) = 1
                                    bMudouDadIni = True
                                End If

                                .NomeMae = CR77Lib.ESO_Valida_Texto((oCadPes.CR_PFINomeMae), 60)
                                If .NomeMae <> .HNomeMae Then
                                    mResultados(40) = 1
                                    bMudouDadIni = True
                                End If

                                .nomePai = CR77Lib.ESO_Valida_Texto((oCadPes.CR_PFINomePai), 60)
                                If .nomePai <> .HnomePai Then
                                    mResultados(41) = 1
                                    bMudouDadIni = True
                                End If

                                .nrCtps = CR77Lib.ESO_Valida_Texto((oCadPes.CR_PFICTPSNumero), 11)
                                If .nrCtps <> .HnrCtps Then
                                    mResultados(42) = 1
                                    bMudouDadIni = True
                                End If

                                .serieCtps = CR77Lib.ESO_Valida_Texto((oCadPes.CR_PFICTPSSerie), 5)
                                If .serieCtps <> .HserieCtps Then
                                    mResultados(43) = 1
                                    bMudouDadIni = True
                                End If

                                .ufCtps = CR77Lib.ESO_Valida_Texto((oCadPes.CR_PFICTPSEstado), 2)
                                If .ufCtps <> .HufCtps Then
                                    mResultados(44) = 1
                                    bMudouDadIni = True
                                End If

                                .nrRIC = CR77Lib.ESO_Valida_Texto((oCadPes.CR_PFINroRegIdentCivil), 14)
                                If .nrRIC <> .HnrRIC Then
                                    mResultados(45) = 1
                                    bMudouDadIni = True
                                End If

                                .orgaoEmissorRIC = CR77Lib.ESO_Valida_Texto((oCadPes.CR_PFIESRICOrgaoEmissor), 20)
                                If .orgaoEmissorRIC <> .HorgaoEmissorRIC Then
                                    mResultados(46) = 1
                                    bMudouDadIni = True
                                End If

                                .dtExpedicaoRIC = oCadPes.CR_PFIESRICDtExpedicao
                                If .dtExpedicaoRIC <> .HdtExpedicaoRIC Then
                                    mResultados(47) = 1
                                    bMudouDadIni = True
                                End If

                                .nrRG = CR77Lib.ESO_Valida_Texto((oCadPes.CR_PFIDINumero), 14)
                                If .nrRG <> .HnrRG Then
                                    mResultados(48) = 1
                                    bMudouDadIni = True
                                End If

                                .orgaoEmissorRG = CR77Lib.ESO_Valida_Texto((oCadPes.CR_PFIDIOrgaoEmissor), 20)
                                If .orgaoEmissorRG <> .HorgaoEmissorRG Then
                                    mResultados(49) = 1
                                    bMudouDadIni = True
                                End If

                                .dtExpedicaoRG = oCadPes.CR_PFIDIDataEmissao
                                If .dtExpedicaoRG <> .HdtExpedicaoRG Then
                                    mResultados(50) = 1
                                    bMudouDadIni = True
                                End If

                                .nrRNE = CR77Lib.ESO_Valida_Texto((oCadPes.CR_PFIEstrangCartNro), 14)
                                If .nrRNE <> .HnrRNE Then
                                    mResultados(51) = 1
                                    bMudouDadIni = True
                                End If

                                .orgaoEmissorRNE = CR77Lib.ESO_Valida_Texto((oCadPes.CR_PFIESRNEOrgaoEmissor), 20)
                                If .orgaoEmissorRNE <> .HorgaoEmissorRNE Then
                                    mResultados(52) = 1
                                    bMudouDadIni = True
                                End If

                                .dtExpedicaoRNE = oCadPes.CR_PFIESRNEDtExpedicao
                                If .dtExpedicaoRNE <> .HdtExpedicaoRNE Then
                                    mResultados(53) = 1
                                    bMudouDadIni = True
                                End If

                                .nrOC = CR77Lib.ESO_Valida_Texto((oCadPes.CR_PFINroRegProfissional), 14)
                                If .nrOC <> .HnrOC Then
                                    mResultados(54) = 1
                                    bMudouDadIni = True
                                End If

                                .orgaoEmissorOC = CR77Lib.ESO_Valida_Texto((oCadPes.CR_PFIProfSiglaConselho), 20)
                                If .orgaoEmissorOC <> .HorgaoEmissorOC Then
                                    mResultados(55) = 1
                                    bMudouDadIni = True
                                End If

                                .dtExpedicaoOC = oCadPes.CR_PFIESOCDtExpedicao
                                If .dtExpedicaoOC <> .HdtExpedicaoOC Then
                                    mResultados(56) = 1
                                    bMudouDadIni = True
                                End If

                                .dtValidadeOC = oCadPes.CR_PFIESOCDtValidade
                                If .dtValidadeOC <> .HdtValidadeOC Then
                                    mResultados(57) = 1
                                    bMudouDadIni = True
                                End If

                                .nrCNH = CR77Lib.ESO_Valida_Texto((oCadPes.CR_PFICNHNumero), 12)
                                If .nrCNH <> .HnrCNH Then
                                    mResultados(58) = 1
                                    bMudouDadIni = True
                                End If

                                .dtExpedicaoCNH = oCadPes.CR_PFIESCNHDtExpedicao
                                If .dtExpedicaoCNH <> .HdtExpedicaoCNH Then
                                    mResultados(60) = 1
                                    bMudouDadIni = True
                                End If

                                .ufCNH = CR77Lib.ESO_Valida_Texto((oCadPes.CR_PFIESCNHEstadoEmissor), 2)
                                If .ufCNH <> .HufCNH Then
                                    mResultados(61) = 1
                                    bMudouDadIni = True
                                End If

                                .dtValidadeCNH = oCadPes.CR_PFICNHDataVencimento
                                If .dtValidadeCNH <> .HdtValidadeCNH Then
                                    mResultados(62) = 1
                                    bMudouDadIni = True
                                End If

                                .dtPriHab = oCadPes.CR_PFIESCNHDtPrimHabilitacao
                                If .dtPriHab <> .HdtPriHab Then
                                    mResultados(63) = 1
                                    bMudouDadIni = True
                                End If

                                .categoriaCNH = CR77Lib.ESO_Valida_Texto((oCadPes.CR_PFICNHCategoria), 2)
                                If .categoriaCNH <> .HcategoriaCNH Then
                                    mResultados(64) = 1
                                    bMudouDadIni = True
                                End If

                                ' Only one address group is compared. Residents in Brazil
                                ' (CR_PESESResidExterior 0) compare flags 65 to 72 and blank the
                                ' foreign fields; everyone else compares flags 73 to 79 and blanks
                                ' the Brazilian fields. The blanked group is never compared, so a
                                ' change of country of residence shows up only through the group
                                ' that is filled.
                                If oCadPes.CR_PESESResidExterior = 0 Then

                                    ' Endereço no território brasileiro
                                    .tpLogradouroEndBR = CR77Lib.ESO_Valida_Texto(oModObj.CR_fGetCodPteCarac("TPLOGRAD", (oCadPes.CR_PESESEndTpLogradouro), 0), 4)
                                    If .tpLogradouroEndBR <> .HtpLogradouroEndBR Then
                                        mResultados(65) = 1
                                        bMudouDadIni = True
                                    End If

                                    .descLogradouroEndBR = CR77Lib.ESO_Valida_Texto((oCadPes.CR_PESEndRua), 80)
                                    If .descLogradouroEndBR <> .HdescLogradouroEndBR Then
                                        mResultados(66) = 1
                                        bMudouDadIni = True
                                    End If

                                    .nrLogradouroEndBR = CR77Lib.ESO_Valida_Texto((oCadPes.CR_PESEndNumero), 10)
                                    If .nrLogradouroEndBR <> .HnrLogradouroEndBR Then
                                        mResultados(67) = 1
                                        bMudouDadIni = True
                                    End If

                                    .complementoEndBR = CR77Lib.ESO_Valida_Texto((oCadPes.CR_PESEndComplem), 30)
                                    If .complementoEndBR <> .HcomplementoEndBR Then
                                        mResultados(68) = 1
                                        bMudouDadIni = True
                                    End If

                                    .bairroEndBR = CR77Lib.ESO_Valida_Texto((oCadPes.CR_PESEndBairro), 30)
                                    If .bairroEndBR <> .HbairroEndBR Then
                                        mResultados(69) = 1
                                        bMudouDadIni = True
                                    End If

                                    ' CEP and municipality codes are copied without
                                    ' ESO_Valida_Texto, so no length limit is applied to them.
                                    .cepEndBR = oCadPes.CR_PESEndCEP
                                    If .cepEndBR <> .HcepEndBR Then
                                        mResultados(70) = 1
                                        bMudouDadIni = True
                                    End If

                                    .codMunicipioEndBR = oCadPes.CR_PESESEndCodMunicipio
                                    If .codMunicipioEndBR <> .HcodMunicipioEndBR Then
                                        mResultados(71) = 1
                                        bMudouDadIni = True
                                    End If

                                    .ufEndBR = CR77Lib.ESO_Valida_Texto((oCadPes.CR_PESEndEstado), 2)
                                    If .ufEndBR <> .HufEndBR Then
                                        mResultados(72) = 1
                                        bMudouDadIni = True
                                    End If

                                    'endereço Exterior
                                    .paisResidenciaEndExt = ""
                                    .descLogradouroEndExt = ""
                                    .nrLogradouroEndExt = ""
                                    .complementoEndExt = ""
                                    .bairroEndExt = ""
                                    .nomeCidadeEndExt = ""
                                    .codPostalEndExt = ""

                                Else

                                    ' Endereço Exterior

                                    .paisResidenciaEndExt = CR77Lib.ESO_Valida_Texto((oCadPes.CR_PESESExtPaisResidencia), 3)
                                    If .paisResidenciaEndExt <> .HpaisResidenciaEndExt Then
                                        mResultados(73) = 1
                                        bMudouDadIni = True
                                    End If

                                    .descLogradouroEndExt = CR77Lib.ESO_Valida_Texto((oCadPes.CR_PESESExtDescLogradouro), 80)
                                    If .descLogradouroEndExt <> .HdescLogradouroEndExt Then
                                        mResultados(74) = 1
                                        bMudouDadIni = True
                                    End If

                                    .nrLogradouroEndExt = CR77Lib.ESO_Valida_Texto((oCadPes.CR_PESESExtNrLogradouro), 10)
                                    If .nrLogradouroEndExt <> .HnrLogradouroEndExt Then
                                        mResultados(75) = 1
                                        bMudouDadIni = True
                                    End If

                                    .complementoEndExt = CR77Lib.ESO_Valida_Texto((oCadPes.CR_PESESExtComplemento), 30)
                                    If .complementoEndExt <> .HcomplementoEndExt Then
                                        mResultados(76) = 1
                                        bMudouDadIni = True
                                    End If

                                    .bairroEndExt = CR77Lib.ESO_Valida_Texto((oCadPes.CR_PESESExtBairro), 60)
                                    If .bairroEndExt <> .HbairroEndExt Then
                                        mResultados(77) = 1
                                        bMudouDadIni = True
                                    End If

                                    .nomeCidadeEndExt = CR77Lib.ESO_Valida_Texto((oCadPes.CR_PESESExtNomeCidade), 50)
                                    If .nomeCidadeEndExt <> .HnomeCidadeEndExt Then
                                        mResultados(78) = 1
                                        bMudouDadIni = True
                                    End If

                                    .codPostalEndExt = CR77Lib.ESO_Valida_Texto((oCadPes.CR_PESESExtCodPostal), 10)
                                    If .codPostalEndExt <> .HcodPostalEndExt Then
                                        mResultados(79) = 1
                                        bMudouDadIni = True
                                    End If

                                    ' Endereço no território brasileiro
                                    .tpLogradouroEndBR = ""
                                    .descLogradouroEndBR = ""
                                    .nrLogradouroEndBR = ""
                                    .complementoEndBR = ""
                                    .bairroEndBR = ""
                                    .cepEndBR = ""
                                    .codMunicipioEndBR = ""
                                    .ufEndBR = ""

                                End If

                                ' Foreign-worker and disability indicators follow. The arrival
                                ' date and classification are copied as they are, while each
                                ' yes/no indicator turns 1 into 'S' and anything else into 'N';
                                ' for example, CR_PFICasadoBrasil 0 or empty gives 'N'.
                                .dtChegadaEstrang = oCadPes.CR_PFIDataChegada
                                If .dtChegadaEstrang <> .HdtChegadaEstrang Then
                                    mResultados(80) = 1
                                    bMudouDadIni = True
                                End If

                                .classTrabEstrang = oCadPes.CR_PFIESEstrClassifCond
                                If .classTrabEstrang <> .HclassTrabEstrang Then
                                    mResultados(81) = 1
                                    bMudouDadIni = True
                                End If

                                .casadoBrEstrang = IIf(oCadPes.CR_PFICasadoBrasil = 1, "S", "N")
                                If .casadoBrEstrang <> .HcasadoBrEstrang Then
                                    mResultados(82) = 1
                                    bMudouDadIni = True
                                End If

                                .filhosBrEstrang = IIf(oCadPes.CR_PFIESEstrFilhosBr = 1, "S", "N")
                                If .filhosBrEstrang <> .HfilhosBrEstrang Then
                                    mResultados(83) = 1
                                    bMudouDadIni = True
                                End If

                                .defMotoraInfoDefic = IIf(oCadPes.CR_PFIESDeficDeMotora = 1, "S", "N")
                                If .defMotoraInfoDefic <> .HdefMotoraInfoDefic Then
                                    mResultados(84) = 1
                                    bMudouDadIni = True
                                End If

                                .defVisualInfoDefic = IIf(oCadPes.CR_PFIESDeficDeVisual = 1, "S", "N")
                                If .defVisualInfoDefic <> .HdefVisualInfoDefic Then
                                    mResultados(85) = 1
                                    bMudouDadIni = True
                                End If

                                .defAuditivaInfoDefic = IIf(oCadPes.CR_PFIESDeficDeAuditiva = 1, "S", "N")
                                If .defAuditivaInfoDefic <> .HdefAuditivaInfoDefic Then
                                    mResultados(86) = 1
                                    bMudouDadIni = True
                                End If

                                .defMentalInfoDefic = IIf(oCadPes.CR_PFIESDeficDeMental = 1, "S", "N")
                                If .defMentalInfoDefic <> .HdefMentalInfoDefic Then
                                    mResultados(87) = 1
                                    bMudouDadIni = True
                                End If

                                .defIntelectualInfoDefic = IIf(oCadPes.CR_PFIESDeficDeIntelectual = 1, "S", "N")
                                If .defIntelectualInfoDefic <> .HdefIntelectualInfoDefic Then
                                    mResultados(88) = 1
                                    bMudouDadIni = True
                                End If

                                .reabilitacaoInfoDefic = IIf(oCadPes.CR_PFIESDeficReabilitado = 1, "S", "N")
                                If .reabilitacaoInfoDefic <> .HreabilitacaoInfoDefic Then
                                    mResultados(89) = 1
                                    bMudouDadIni = True
                                End If

                                ' CR_f77CotaPNEBusca fills cotaPNE for the person; only the value
                                ' '1' gives infoCota 'S', and anything else, including an empty
                                ' value, gives 'N'.
                                bExisteCota = oModObj.CR_f77CotaPNEBusca(rsListaVinc.Fields("mteCodPessoa").Value, cotaPNE)
                                .infoCota = IIf(cotaPNE = "1", "S", "N")
                                If .infoCota <> .HinfoCota Then
                                    mResultados(90) = 1
                                    bMudouDadIni = True
                                End If

                                .ObservacaoInfoDefic = CR77Lib.ESO_Valida_Texto((oCadPes.CR_PFIESDeficObservacao), 255)
                                If .ObservacaoInfoDefic <> .HObservacaoInfoDefic Then
                                    mResultados(91) = 1
                                    bMudouDadIni = True
                                End If

                                .trabAposentado = IIf(oCadPes.CR_PFFEStrabAposentado = 1, "S", "N")
                                If .trabAposentado <> .HtrabAposentado Then
                                    mResultados(92) = 1
                                    bMudouDadIni = True
                                End If

                                ' Contact phones are limited to 13 characters and the main e-mail
                                ' to 60.
                                .fonePrincipalContato = CR77Lib.ESO_Valida_Texto((oCadPes.CR_PESTelefone), 13)
                                If .fonePrincipalContato <> .HfonePrincipalContato Then
                                    mResultados(93) = 1
                                    bMudouDadIni = True
                                End If
                                'ALTERADO DE CR_PESCelular PARA CR_PESTelCelular
                                .foneAlternativoContato = CR77Lib.ESO_Valida_Texto((oCadPes.CR_PESTelCelular), 13)
                                If .foneAlternativoContato <> .HfoneAlternativoContato Then
                                    mResultados(94) = 1
                                    bMudouDadIni = True
                                End If

                                .emaiPrincipalContato = CR77Lib.ESO_Valida_Texto((oCadPes.CR_PESEmail), 60)
                                If .emaiPrincipalContato <> .HemaiPrincipalContato Then
                                    mResultados(95) = 1
                                    bMudouDadIni = True
                                End If

                                ' The alternative e-mail is always empty, so flag 96 is set only
                                ' when the history holds one.
                                .emaiAlternativoContato = ""
                                If .emaiAlternativoContato <> .HemaiAlternativoContato Then
                                    mResultados(96) = 1
                                    bMudouDadIni = True
                                End If

                                ' In S-2205 any difference makes the worker a '_1' record; this
                                ' pass never sets the cargo or função flags.
                                If bMudouDadIni Then
                                    bGerarInvalido = True
                                End If

                            ElseIf mTipoAlteracao = 2 Then

                                ' S-2206 pass: contract fields are compared with flags 98 to 157.
                                ' tpRegimeTrab is filled but not compared.
                                .tpRegimeTrab = oCadPes.CR_PFFESTpRegimeTrab

                                .tpRegimePrev = oCadPes.CR_PFFESTpRegimePrev

                                ' Of the two regime fields, only the social-security regime is
                                ' compared, with flag 98.
                                If .tpRegimePrev <> .HtpRegimePrev Then
                                    mResultados(98) = 1
                                    bMudouDadIni = True
                                End If

                                ' The admission date is the contract start read from oCadPes right
                                ' after the personal data was loaded.
                                .DtAdmissao = aDataInicio

                                If .DtAdmissao <> .HDtAdmissao Then
                                    mResultados(100) = 1
                                    bMudouDadIni = True
                                End If

                                ' Admission type, admission indicator, first-job flag and journey
                                ' regime use flags 101 to 104. The first-job flag turns 1 into 'S'
                                ' and anything else into 'N'.
                                .tpAdmissao = oCadPes.CR_PFFESTpAdmissao
                                If .tpAdmissao <> .HtpAdmissao Then
                                    mResultados(101) = 1
                                    bMudouDadIni = True
                                End If

                                .indAdmissao = oCadPes.CR_PFFESIndAdmissao
                                If .indAdmissao <> .HindAdmissao Then
                                    mResultados(102) = 1
                                    bMudouDadIni = True
                                End If

                                .indPrimeiroEmprego = IIf(oCadPes.CR_PFFESIndPrimeiroEmprego = 1, "S", "N")
                                If .indPrimeiroEmprego <> .HindPrimeiroEmprego Then
                                    mResultados(103) = 1
                                    bMudouDadIni = True
                                End If

                                .tpRegimeJor = oCadPes.CR_PFFESTpRegimeJor
                                If .tpRegimeJor <> .HtpRegimeJor Then
                                    mResultados(104) = 1
                                    bMudouDadIni = True
                                End If

                                ' natAtividade was filled before the pass-specific blocks; here it
                                ' is only compared, with flag 105.
                                If .natAtividade <> .HnatAtividade Then
                                    mResultados(105) = 1
                                    bMudouDadIni = True
                                End If

                                'Requisito 28960
                                .mesdataBase = oModObj.CR_f77GetMesDataBase(oCadPes.CR_PFFCodSindicato)
                                ' The data-base month comes from CR_f77GetMesDataBase for the
                                ' worker's union code and uses flag 106.
                                If .mesdataBase <> .HmesdataBase Then
                                    mResultados(106) = 1
                                    bMudouDadIni = True
                                End If

                                ' The union CNPJ comes from CR_fGetCNPJSind for the union code,
                                ' limited to 14 characters, and uses flag 107.
                                .cnpjSindCategProf = CR77Lib.ESO_Valida_Texto(oModObj.CR_fGetCNPJSind((oCadPes.CR_PFFCodSindicato)), 14)
                                If .cnpjSindCategProf <> .HcnpjSindCategProf Then
                                    mResultados(107) = 1
                                    bMudouDadIni = True
                                End If

                                'Novo Ajuste - Requisito 9495 ( Ambiental )
                                'TRABALHADORES SEM VÍNCULO DE EMPREGO/ESTATUTÁRIO – PREENCHIMENTO DAS INFORMAÇÕES DE OPTANTE FGTS

                                If VB6Methods.IsDate6(oCadPes.CR_PFFFGTSDataOpcao) Then
                                    .optanteFGTS = 1
                                    .dtOpcaoFGTS = oCadPes.CR_PFFFGTSDataOpcao
                                Else
                                    .optanteFGTS = 0
                                    .dtOpcaoFGTS = ""
                                End If

                                ' A valid FGTS option date gives optanteFGTS 1 with that date;
                                ' otherwise the option is 0 with an empty date. The two values are
                                ' compared separately with flags 108 and 109, so a new date
                                ' usually sets both.
                                If .optanteFGTS <> .HoptanteFGTS Then
                                    mResultados(108) = 1
                                    bMudouDadIni = True
                                End If

                                If .dtOpcaoFGTS <> .HdtOpcaoFGTS Then
                                    mResultados(109) = 1
                                    bMudouDadIni = True
                                End If

                                ' Statutory provision fields (flags 115 to 119) are copied from
                                ' oCadPes and compared even when empty, so they only flag when
                                ' they differ from the history.
                                .indProvimEstat = oCadPes.CR_PFFESIndProvim
                                If .indProvimEstat <> .HindProvimEstat Then
                                    mResultados(115) = 1
                                    bMudouDadIni = True
                                End If

                                .tpProvEstat = oCadPes.CR_PFFESTpProvim
                                If .tpProvEstat <> .HtpProvEstat Then
                                    mResultados(116) = 1
                                    bMudouDadIni = True
                                End If

                                .dtNomeacaoEstat = oCadPes.CR_PFFESDtNomeacao
                                If .dtNomeacaoEstat <> .HdtNomeacaoEstat Then
                                    mResultados(117) = 1
                                    bMudouDadIni = True
                                End If

                                .dtPosseEstat = oCadPes.CR_PFFESDtPosse
                                If .dtPosseEstat <> .HdtPosseEstat Then
                                    mResultados(118) = 1
                                    bMudouDadIni = True
                                End If

                                .dtExercicioEstat = oCadPes.CR_PFFESDtExercicio
                                If .dtExercicioEstat <> .HdtExercicioEstat Then
                                    mResultados(119) = 1
                                    bMudouDadIni = True
                                End If

                                'Requisito 24080 - Padrão Mitadex E-Social
                                If .CodCargo <> .HCodCargo Then
                                    bMudouDadIni = True
                                    mResultados(120) = 1
                                    bMudouCodCargo = True
                                End If

                                'Requisito 24080 - Padrão Mitadex E-Social
                                If .CodFuncao <> .HCodFuncao Then
                                    bMudouDadIni = True
                                    mResultados(121) = 1
                                    bMudouCodFuncao = True
                                End If

                                ' A category change sets flag 122 but neither the cargo nor the
                                ' função flag, so on its own it gives a '_1' record.
                                If .codCateg <> .HcodCateg Then
                                    bMudouDadIni = True
                                    mResultados(122) = 1
                                End If

                                'Requisito 24080 - Padrão Mitadex E-Social
                                If .vlrSalFixo <> .HvlrSalFixo Then
                                    ' A fixed-salary change is treated like a cargo change. It
                                    ' therefore produces the '_2' record, with change date and
                                    ' description from fGetDataAltHistCargoSalarioGratif.
                                    bMudouCodCargo = True
                                    bMudouDadIni = True
                                    mResultados(123) = 1
                                End If

                                If .unidSalFixo <> .HunidSalFixo Then
                                    bMudouDadIni = True
                                    mResultados(124) = 1
                                End If

                                If .descSalVariavel <> .HdescSalVariavel Then
                                    bMudouDadIni = True
                                    mResultados(125) = 1
                                End If

                                ' Contract type comes from CR_fGetTipoContrESocial, and type 1
                                ' never has an end date. For other types the end date is kept if
                                ' it falls on or after the typed reference date; if not, the
                                ' extended end date is tried the same way. When neither qualifies,
                                ' the contract is reported as type 1 with no end date.
                                .TpContrato = Val(oModObj.CR_fGetTipoContrESocial(oCadPes.CR_PFUTipoContrato))
                                If .TpContrato = 1 Then
                                    .dtTermino = ""
                                Else
                                    If VB6Methods.IsDate6(oCadPes.CR_PFUDtTerminoContrato) Then
                                        ' DateDiff6 with 'd', the end date and the reference is <=
                                        ' 0 when the end is on or after the reference. For
                                        ' example, end 10/03/2024 with reference 15/03/2024 gives
                                        ' 5, so the extension is checked; an extension of
                                        ' 09/05/2024 gives -55 and becomes dtTermino.
                                        If VB6VariantMethods.DateDiff6("d", oCadPes.CR_PFUDtTerminoContrato, txeDataReferencia.FormattedText) <= 0 Then
                                            .dtTermino = oCadPes.CR_PFUDtTerminoContrato
                                        Else
                                            If VB6Methods.IsDate6(oCadPes.CR_PFUDtTermProrrogContr) Then
                                                If VB6VariantMethods.DateDiff6("d", oCadPes.CR_PFUDtTermProrrogContr, txeDataReferencia.FormattedText) <= 0 Then
                                                    .dtTermino = oCadPes.CR_PFUDtTermProrrogContr
                                                Else
                                                    .TpContrato = 1
                                                    .dtTermino = ""
                                                End If
                                            Else
                                                .TpContrato = 1
                                                .dtTermino = ""
                                            End If
                                        End If
                                    Else
                                        If VB6Methods.IsDate6(oCadPes.CR_PFUDtTermProrrogContr) Then
                                            If VB6VariantMethods.DateDiff6("d", oCadPes.CR_PFUDtTermProrrogContr, txeDataReferencia.FormattedText) <= 0 Then
                                                .dtTermino = oCadPes.CR_PFUDtTermProrrogContr
                                            Else
                                                .TpContrato = 1
                                                .dtTermino = ""
                                            End If
                                        Else
                                            .TpContrato = 1
                                            .dtTermino = ""
                                        End If

                                    End If

                                End If

                                ' Type and end date are compared after any reset to type 1, so a
                                ' fixed-term contract whose dates have passed the reference can
                                ' show up as a change.
                                If .TpContrato <> .HtpContrato Then
                                    mResultados(126) = 1
                                    bMudouDadIni = True
                                End If

                                If .dtTermino <> .HdtTermino Then
                                    mResultados(127) = 1
                                    bMudouDadIni = True
                                End If

                                ' Regime 1 requires the worker's horário in oHorar; if it is
                                ' missing, the worker is skipped, with a message unless the
                                ' application path ends with the suffix shown. Other regimes load
                                ' oHorar with an empty horário code without checking Retorno, and
                                ' the journey fields below still read oHorar.
                                If oCadPes.CR_PFFESTpRegimeJor = 1 Then
                                    With oHorar
                                        .CodEmpresa = P_EmpHorar
                                        .CodHorario = oCadPes.CR_PFFCodHorario
                                        .CodGrupo = ""
                                        .TotalSet = False
                                        .MontaSet()
                                        Select Case .Retorno
                                            Case 0

                                            Case Else
                                                If Microsoft.VisualBasic.Right(VisualBasic6_Support.App6.Path, 22) = "\CRPSF_SP26 - Usr1\PRJ" Then
                                                Else
                                                    VB6Methods.MsgBox6("Horário inexistente para o colaborador no cadastro! " & rsListaVinc.Fields("mteNroMatrExterno").Value & "-" & rsListaVinc.Fields("mteNomeExtenso").Value & " (Cód.Pessoa: " & rsListaVinc.Fields("mteCodPessoa").Value & ")", MsgBoxStyle.Critical, "Crítica")
                                                End If
                                                GoTo PulaLeitura
                                        End Select
                                    End With
                                Else
                                    With oHorar
                                        .CodEmpresa = P_EmpHorar
                                        .CodHorario = ""
                                        .CodGrupo = ""
                                        .TotalSet = False
                                        .MontaSet()
                                    End With
                                End If

                                ' Category 104 reports the workplace as the GRPS address, with
                                ' flags 130 to 137. Every other category reports the tomador
                                ' inscription chosen from the recolhimento type, with flags 128
                                ' and 129.
                                If .codCateg <> "104" Then
                                    .tpInscricaoLocTrab = sCodTomador
                                    If .tpInscricaoLocTrab <> .HtpInscricaoLocTrab Then
                                        mResultados(128) = 1
                                        bMudouDadIni = True
                                    End If

                                    'Requisito 24080 - Padrão Mitadex E-Social
                                    .nrInscricaoLocTrab = CR77Lib.ESO_Valida_Texto(sCPFTomador, 15)
                                    If .nrInscricaoLocTrab <> .HnrInscricaoLocTrab Then
                                        mResultados(129) = 1
                                        bMudouDadIni = True
                                    End If

                                Else
                                    .tpLogradLocTrabDom = CR77Lib.ESO_Valida_Texto(oModObj.CR_fGetCodPteCarac("TPLOGRAD", (oGRPS.TipoLogradouro), 0), 4)
                                    If .tpLogradLocTrabDom <> .HtpLogradLocTrabDom Then
                                        mResultados(130) = 1
                                        bMudouDadIni = True
                                    End If

                                    .dscLogradLocTrabDom = CR77Lib.ESO_Valida_Texto((oGRPS.EndRuaCEI), 80)
                                    If .dscLogradLocTrabDom <> .HdscLogradLocTrabDom Then
                                        mResultados(131) = 1
                                        bMudouDadIni = True
                                    End If

                                    .nrLogradLocTrabDom = CR77Lib.ESO_Valida_Texto((oGRPS.EndNumeroCEI), 10)
                                    If .nrLogradLocTrabDom <> .HnrLogradLocTrabDom Then
                                        mResultados(132) = 1
                                        bMudouDadIni = True
                                    End If

                                    .complementoLocTrabDom = CR77Lib.ESO_Valida_Texto((oGRPS.EndComplemCEI), 30)
                                    If .complementoLocTrabDom <> .HcomplementoLocTrabDom Then
                                        mResultados(133) = 1
                                        bMudouDadIni = True
                                    End If

                                    .bairroLocTrabDom = CR77Lib.ESO_Valida_Texto((oGRPS.EndBairroCEI), 60)
                                    If .bairroLocTrabDom <> .HbairroLocTrabDom Then
                                        mResultados(134) = 1
                                        bMudouDadIni = True
                                    End If

                                    .cepLocTrabDom = oGRPS.EndCEPCEI
                                    If .cepLocTrabDom <> .HcepLocTrabDom Then
                                        mResultados(135) = 1
                                        bMudouDadIni = True
                                    End If

                                    .codMunicLocTrabDom = oGRPS.CodMunIBGE
                                    If .codMunicLocTrabDom <> .HcodMunicLocTrabDom Then
                                        mResultados(136) = 1
                                        bMudouDadIni = True
                                    End If

                                    .ufLocTrabDom = CR77Lib.ESO_Valida_Texto((oGRPS.EndEstadoCEI), 2)
                                    If .ufLocTrabDom <> .HufLocTrabDom Then
                                        mResultados(137) = 1
                                        bMudouDadIni = True
                                    End If

                                End If

                                ' Weekly hours come from info item 1 of the worker's horário
                                ' group, found through CR_f76GetCodGrupoHorario, and are formatted
                                ' with two decimal places. This is the value compared with flag
                                ' 138.
                                .qtdHorasTF = 0
                                'Alterado para que não seja considerado o código do Horário anterior quando o trabalhar for retirado ou reposto no Grupo
                                GrupoAberto = oModObj.CR_f76GetCodGrupoHorario(P_EmpHorar, oCadPes.CR_PFFCodHorario)
                                mvlrInf = oModObj.CR_f76GetInfGrupoHorario(P_EmpHorar, GrupoAberto, 1)

                                .qtdHorasTF = VB6Methods.Format6(mvlrInf, "#0.00")
                                If .qtdHorasTF <> .HqtdHorasTF Then
                                    mResultados(138) = 1
                                    bMudouDadIni = True
                                End If

                                ' The journey type number is converted to text before the
                                ' comparison with flag 139, so the history must hold the same text
                                ' form.
                                .tpJornadaTF = CR77Lib.ESO_Valida_Texto(CStr(oHorar.ESTipoJornada), 100)
                                If .tpJornadaTF <> .HtpJornadaTF Then
                                    mResultados(139) = 1
                                    bMudouDadIni = True
                                End If

                                ' Journey type 9 also sends the rotation rule as its description;
                                ' any other type sends an empty description.
                                If oHorar.ESTipoJornada = 9 Then
                                    .dscTpJornadaTF = CR77Lib.ESO_Valida_Texto((oHorar.RegRevezamento), 100)
                                Else
                                    .dscTpJornadaTF = ""
                                End If

                                If .dscTpJornadaTF <> .HdscTpJornadaTF Then
                                    mResultados(140) = 1
                                    bMudouDadIni = True
                                End If

                                ' The part-time flag is 'S' only when oHorar.TipoJornada is 1; it
                                ' is sent but not compared.
                                .tmpParc = IIf(oHorar.TipoJornada = 1, "S", "N")

                                ' All weekday codes and the variable-day list start empty for each
                                ' worker. Days the horário does not cover stay empty and are not
                                ' compared against the history.
                                .codJornadaSegTFix = ""
                                .codJornadaTerTFix = ""
                                .codJornadaQuaTFix = ""
                                .codJornadaQuiTFix = ""
                                .codJornadaSexTFix = ""
                                .codJornadaSabTFix = ""
                                .codJornadaDomTFix = ""
                                ' Incluindo dias da semana para funcionários com mais de um horário
                                .codJornadaDiaVarTFix = ""

                                ' Variable-day horários (ESHorDiaVariavel 1) are read with
                                ' MontaSetDiaVariavel and advanced with LeProximo. Others start
                                ' BuscaJornadaseSocial with CtrFaseGer 0 and call it again for
                                ' each next row. Both loops end when oHorarDia.Retorno is
                                ' non-zero.
                                oHorarDia.CodEmpresa = P_EmpHorar
                                oHorarDia.CodHorario = oHorar.CodHorario

                                oHorarDia.TotalSet = True
                                If oHorar.ESHorDiaVariavel = 1 Then

                                    oHorarDia.MontaSetDiaVariavel()

                                Else
                                    'Executado para os funcionários que possuem um horário seguido dos peridodos de repouso
                                    oHorarDia.CtrFaseGer = 0

                                    oHorarDia.BuscaJornadaseSocial()

                                End If

                                While (oHorarDia.Retorno = 0)

                                    If oHorar.ESHorDiaVariavel = 1 Then

                                        ' Builds a ';'-separated list of horário code, '-12_' and
                                        ' weekday. For example, horário H1 with days 2 and 4 gives
                                        ' 'H1-12_2;H1-12_4'. The list is compared once after the
                                        ' loop, with flag 149.
                                        .codJornadaDiaVarTFix = .codJornadaDiaVarTFix & IIf(.codJornadaDiaVarTFix <> "", ";", "") & oHorar.CodHorario & "-12_" & oHorarDia.DiaSemana

                                    Else
                                        ' Each journey row names, through the digits in
                                        ' CodJorESocial, the weekdays it applies to: 1 fills Seg,
                                        ' 2 Ter, 3 Qua, 4 Qui, 5 Sex, 6 Sab and 7 Dom. A row with
                                        ' '135' gives 'H1-12_135' to Seg, Qua and Sex. A later row
                                        ' for the same day overwrites that value, but each
                                        ' assignment is compared at once, so an earlier mismatch
                                        ' stays flagged.
                                        If InStr(oHorarDia.CodJorESocial, "1") <> 0 Then
                                            .codJornadaSegTFix = oHorar.CodHorario & "-12_" & oHorarDia.CodJorESocial
                                            If .codJornadaSegTFix <> .HcodJornadaSegTFix Then
                                                mResultados(142) = 1
                                                bMudouDadIni = True
                                            End If
                                        End If

                                        If InStr(oHorarDia.CodJorESocial, "2") <> 0 Then
                                            .codJornadaTerTFix = oHorar.CodHorario & "-12_" & oHorarDia.CodJorESocial
                                            If .codJornadaTerTFix <> .HcodJornadaTerTFix Then
                                                mResultados(143) = 1
                                                bMudouDadIni = True
                                            End If
                                        End If

                                        If InStr(oHorarDia.CodJorESocial, "3") <> 0 Then
                                            .codJornadaQuaTFix = oHorar.CodHorario & "-12_" & oHorarDia.CodJorESocial
                                            If .codJornadaQuaTFix <> .HcodJornadaQuaTFix Then
                                                mResultados(144) = 1
                                                bMudouDadIni = True
                                            End If
                                        End If

                                        If InStr(oHorarDia.CodJorESocial, "4") <> 0 Then
                                            .codJornadaQuiTFix = oHorar.CodHorario & "-12_" & oHorarDia.CodJorESocial
                                            If .codJornadaQuiTFix <> .HcodJornadaQuiTFix Then
                                                mResultados(145) = 1
                                                bMudouDadIni = True
                                            End If
                                        End If

                                        If InStr(oHorarDia.CodJorESocial, "5") <> 0 Then
                                            .codJornadaSexTFix = oHorar.CodHorario & "-12_" & oHorarDia.CodJorESocial
                                            If .codJornadaSexTFix <> .HcodJornadaSexTFix Then
                                                mResultados(146) = 1
                                                bMudouDadIni = True
                                            End If
                                        End If

                                        If InStr(oHorarDia.CodJorESocial, "6") <> 0 Then
                                            .codJornadaSabTFix = oHorar.CodHorario & "-12_" & oHorarDia.CodJorESocial
                                            If .codJornadaSabTFix <> .HcodJornadaSabTFix Then
                                                mResultados(147) = 1
                                                bMudouDadIni = True
                                            End If
                                        End If

                                        If InStr(oHorarDia.CodJorESocial, "7") <> 0 Then
                                            .codJornadaDomTFix = oHorar.CodHorario & "-12_" & oHorarDia.CodJorESocial
                                            If .codJornadaDomTFix <> .HcodJornadaDomTFix Then
                                                mResultados(148) = 1
                                                bMudouDadIni = True
                                            End If
                                        End If

                                    End If

                                    If oHorar.ESHorDiaVariavel = 0 Then
                                        oHorarDia.BuscaJornadaseSocial()
                                    Else
                                        oHorarDia.LeProximo()
                                    End If

                                End While

                                If oHorar.ESHorDiaVariavel = 1 Then

                                    If .codJornadaDiaVarTFix <> .HcodJornadaDiaVarTFix Then
                                        mResultados(149) = 1
                                        bMudouDadIni = True
                                    End If

                                End If

                                ' The worker's union CNPJ uses the same lookup as
                                ' cnpjSindCategProf but is flagged separately, with 150.
                                .cnpjSindTrabalhador = CR77Lib.ESO_Valida_Texto(oModObj.CR_fGetCNPJSind((oCadPes.CR_PFFCodSindicato)), 14)
                                If .cnpjSindTrabalhador <> .HcnpjSindTrabalhador Then
                                    mResultados(150) = 1
                                    bMudouDadIni = True
                                End If

                                .nrProcJudAlvJud = CR77Lib.ESO_Valida_Texto((oCadPes.CR_PFFESProcJud), 20)
                                If .nrProcJudAlvJud <> .HnrProcJudAlvJud Then
                                    mResultados(151) = 1
                                    bMudouDadIni = True
                                End If

                                ' Previous-employer CNPJ, start date, matricula and observation
                                ' use flags 152 to 155, after the judicial process number with
                                ' 151.
                                .cnpjEmpregadorAnterior = CR77Lib.ESO_Valida_Texto((oCadPes.CR_PFFESCNPJEmpregadorAnterior), 14)
                                If .cnpjEmpregadorAnterior <> .HcnpjEmpregadorAnterior Then
                                    mResultados(152) = 1
                                    bMudouDadIni = True
                                End If

                                .dtInicioVinculoEmprAnterior = oCadPes.CR_PFFESInicioVinculo
                                If .dtInicioVinculoEmprAnterior <> .HdtInicioVinculoEmprAnterior Then
                                    mResultados(153) = 1
                                    bMudouDadIni = True
                                End If

                                .matriculaEmpregadorAnterior = CR77Lib.ESO_Valida_Texto((oCadPes.CR_PFFESMatriculaAnterior), 30)
                                If .matriculaEmpregadorAnterior <> .HmatriculaEmpregadorAnterior Then
                                    mResultados(154) = 1
                                    bMudouDadIni = True
                                End If

                                .observacaoEmprAnterior = CR77Lib.ESO_Valida_Texto((oCadPes.CR_PFFESObsVincAnterior), 255)
                                If .observacaoEmprAnterior <> .HobservacaoEmprAnterior Then
                                    mResultados(155) = 1
                                    bMudouDadIni = True
                                End If

                                'Novo ajsute - Requisito 9495 ( Ambiental)
                                'TRABALHADORES SEM VÍNCULO DE EMPREGO/ESTATUTÁRIO – PREENCHIMENTO DO CAMPO OBSERVAÇÃO.

                                .obsContrTrab0 = ""
                                .obsContrTrab1 = ""
                                .obsContrTrab2 = ""
                                .obsContrTrab3 = ""
                                .obsContrTrab4 = ""
                                .obsContrTrab5 = ""
                                .obsContrTrab6 = ""
                                .obsContrTrab7 = ""
                                .obsContrTrab8 = ""
                                .obsContrTrab9 = ""
                                .obsContrTrab10 = ""
                                .obsContrTrab11 = ""
                                .obsContrTrab12 = ""
                                .obsContrTrab13 = ""
                                .obsContrTrab14 = ""
                                .obsContrTrab15 = ""
                                .obsContrTrab16 = ""
                                .obsContrTrab17 = ""
                                .obsContrTrab18 = ""
                                .obsContrTrab19 = ""
                                .obsContrTrab20 = ""

                                ' Company eSocial parameter 7 equal to 'S' fills the contract
                                ' observation; otherwise all 21 observation slices stay empty and
                                ' are not compared. The text joins the contract observation, the
                                ' toxicology-exam history and the NR-training history, adding two
                                ' spaces after any non-empty prefix, and is trimmed.
                                If CR77Lib.oModObj.CR_f77GetParamEmpESocial(HSIS.CodEmpresa, 7) = "S" Then
                                    Dim smsg As String = ""

                                    smsg = ""
                                    smsg = smsg & oCadPes.CR_PFUObservacao
                                    If smsg <> "" Then
                                        smsg = smsg & Space(2)
                                    End If

                                    smsg = smsg & CR77Lib.oModObj.CR_f77GetHistExamToxic(rsListaVinc.Fields("mteCodPessoa").Value)

                                    If smsg <> "" Then
                                        smsg = smsg & Space(2)
                                    End If

                                    smsg = smsg & CR77Lib.oModObj.CR_f77GetHistTreinaNR(rsListaVinc.Fields("mteCodPessoa").Value)

                                    smsg = Trim(smsg)

                                    ' The text is cut into 21 slices of 255 characters, slice k
                                    ' starting at 1 + 255k. A 600-character text fills slice 0
                                    ' (1-255), slice 1 (256-510) and slice 2 (511-600), leaving
                                    ' slices 3 to 20 empty. Characters past position 5355 are not
                                    ' sent.
                                    .obsContrTrab0 = VB.Left(smsg, 255)
                                    .obsContrTrab1 = Mid(smsg, 256, 255)
                                    .obsContrTrab2 = Mid(smsg, 511, 255)
                                    .obsContrTrab3 = Mid(smsg, 766, 255)
                                    .obsContrTrab4 = Mid(smsg, 1021, 255)
                                    .obsContrTrab5 = Mid(smsg, 1276, 255)
                                    .obsContrTrab6 = Mid(smsg, 1531, 255)
                                    .obsContrTrab7 = Mid(smsg, 1786, 255)
                                    .obsContrTrab8 = Mid(smsg, 2041, 255)
                                    .obsContrTrab9 = Mid(smsg, 2296, 255)
                                    .obsContrTrab10 = Mid(smsg, 2551, 255)
                                    .obsContrTrab11 = Mid(smsg, 2806, 255)
                                    .obsContrTrab12 = Mid(smsg, 3061, 255)
                                    .obsContrTrab13 = Mid(smsg, 3316, 255)
                                    .obsContrTrab14 = Mid(smsg, 3571, 255)
                                    .obsContrTrab15 = Mid(smsg, 3826, 255)
                                    .obsContrTrab16 = Mid(smsg, 4081, 255)
                                    .obsContrTrab17 = Mid(smsg, 4336, 255)
                                    .obsContrTrab18 = Mid(smsg, 4591, 255)
                                    .obsContrTrab19 = Mid(smsg, 4846, 255)
                                    .obsContrTrab20 = Mid(smsg, 5101, 255)

                                    ' A difference in any of the 21 slices sets the same flag,
                                    ' 156, so the key cannot tell which slice changed.
                                    If .obsContrTrab0 <> .HobsContrTrab0 Then
                                        mResultados(156) = 1
                                        bMudouDadIni = True
                                    End If
                                    If .obsContrTrab1 <> .HobsContrTrab1 Then
                                        mResultados(156) = 1
                                        bMudouDadIni = True
                                    End If
                                    If .obsContrTrab2 <> .HobsContrTrab2 Then
                                        mResultados(156) = 1
                                        bMudouDadIni = True
                                    End If
                                    If .obsContrTrab3 <> .HobsContrTrab3 Then
                                        mResultados(156) = 1
                                        bMudouDadIni = True
                                    End If
                                    If .obsContrTrab4 <> .HobsContrTrab4 Then
                                        mResultados(156) = 1
                                        bMudouDadIni = True
                                    End If
                                    If .obsContrTrab5 <> .HobsContrTrab5 Then
                                        mResultados(156) = 1
                                        bMudouDadIni = True
                                    End If
                                    If .obsContrTrab6 <> .HobsContrTrab6 Then
                                        mResultados(156) = 1
                                        bMudouDadIni = True
                                    End If
                                    If .obsContrTrab7 <> .HobsContrTrab7 Then
                                        mResultados(156) = 1
                                        bMudouDadIni = True
                                    End If
                                    If .obsContrTrab8 <> .HobsContrTrab8 Then
                                        mResultados(156) = 1
                                        bMudouDadIni = True
                                    End If
                                    If .obsContrTrab9 <> .HobsContrTrab9 Then
                                        mResultados(156) = 1
                                        bMudouDadIni = True
                                    End If

                                    If .obsContrTrab10 <> .HobsContrTrab10 Then
                                        mResultados(156) = 1
                                        bMudouDadIni = True
                                    End If

                                    If .obsContrTrab11 <> .HobsContrTrab11 Then
                                        mResultados(156) = 1
                                        bMudouDadIni = True
                                    End If
                                    If .obsContrTrab12 <> .HobsContrTrab12 Then
                                        mResultados(156) = 1
                                        bMudouDadIni = True
                                    End If

                                    If .obsContrTrab13 <> .HobsContrTrab13 Then
                                        mResultados(156) = 1
                                        bMudouDadIni = True
                                    End If

                                    If .obsContrTrab14 <> .HobsContrTrab14 Then
                                        mResultados(156) = 1
                                        bMudouDadIni = True
                                    End If

                                    If .obsContrTrab15 <> .HobsContrTrab15 Then
                                        mResultados(156) = 1
                                        bMudouDadIni = True
                                    End If

                                    If .obsContrTrab16 <> .HobsContrTrab16 Then
                                        mResultados(156) = 1
                                        bMudouDadIni = True
                                    End If

                                    If .obsContrTrab17 <> .HobsContrTrab17 Then
                                        mResultados(156) = 1
                                        bMudouDadIni = True
                                    End If

                                    If .obsContrTrab18 <> .HobsContrTrab18 Then
                                        mResultados(156) = 1
                                        bMudouDadIni = True
                                    End If

                                    If .obsContrTrab19 <> .HobsContrTrab19 Then
                                        mResultados(156) = 1
                                        bMudouDadIni = True
                                    End If

                                    If .obsContrTrab20 <> .HobsContrTrab20 Then
                                        mResultados(156) = 1
                                        bMudouDadIni = True
                                    End If

                                End If

                                ' For categories starting with '3' that also have a cargo or
                                ' salary change, the motive is taken from the cargo/salary history
                                ' lookup, called with mode 0, and compared with flag 157. Every
                                ' category not starting with '3' sends motive 0.
                                If VB.Left(.codCateg, 1) = "3" Then

                                    If bMudouCodCargo Then
                                        Dim iMatrículaCP As Integer = rsListaVinc.Fields("mteCodPessoa").Value
                                        mCodPesqueryBuscaVinc2 = 0

                                        fGetDataAltHistCargoSalarioGratif(iMatrículaCP, dDataOrig, O_aDatAlter, O_aDsc, mCodPesqueryBuscaVinc2, mtvAlter)

                                        .mtvAlter = mtvAlter
                                        If .mtvAlter <> .HmtvAlter Then
                                            mResultados(157) = 1
                                            bMudouDadIni = True
                                        End If
                                    End If

                                Else
                                    .mtvAlter = 0
                                End If

                                ' Leave start, from fSePessTemAfast with the month-end date, and
                                ' the dismissal date are filled for the record but not compared.
                                .dtIniAfast = fSePessTemAfast(rsListaVinc.Fields("mteCodPessoa").Value, dDataOrig)
                                .dtDeslig = oCadPes.CR_PFFDtRescisao

                            ElseIf mTipoAlteracao = 3 Then

                                ' S-2306 pass: admission, category, activity nature, cargo, função
                                ' and salary are compared with the same flags and the same
                                ' cargo/função effects as in S-2206. Internship data is added for
                                ' ESTipoCategoria 8.
                                .DtAdmissao = aDataInicio

                                If .codCateg <> .HcodCateg Then
                                    mResultados(122) = 1
                                    bMudouDadIni = True
                                End If

                                If .natAtividade <> .HnatAtividade Then
                                    mResultados(105) = 1
                                    bMudouDadIni = True
                                End If

                                If .CodCargo <> .HCodCargo Then

                                    bMudouCodCargo = True
                                    bMudouDadIni = True

                                    mResultados(120) = 1

                                End If

                                If .CodFuncao <> .HCodFuncao Then

                                    bMudouCodFuncao = True
                                    bMudouDadIni = True

                                    mResultados(121) = 1

                                End If

                                If .vlrSalFixo <> .HvlrSalFixo Then

                                    bMudouCodCargo = True
                                    bMudouDadIni = True

                                    mResultados(123) = 1

                                End If

                                If .unidSalFixo <> .HunidSalFixo Then

                                    bMudouDadIni = True

                                    mResultados(124) = 1

                                End If

                                If .descSalVariavel <> .HdescSalVariavel Then

                                    bMudouDadIni = True

                                    mResultados(125) = 1

                                End If

                                ' ESTipoCategoria holds '0' joined to the column value, so a value
                                ' of 8 is stored as '08', which compares equal to the number 8
                                ' here.
                                If .ESTipoCategoria = 8 Then

                                    ' Internship nature 1 is sent as 'O', 2 as 'N', and anything
                                    ' else as empty.
                                    If oCadPes.CR_PFFESESNatEstagio = 1 Then
                                        .natEstagioTSVES = "O"
                                    ElseIf oCadPes.CR_PFFESESNatEstagio = 2 Then
                                        .natEstagioTSVES = "N"
                                    Else
                                        .natEstagioTSVES = ""
                                    End If

                                    If .natEstagioTSVES <> .HnatEstagioTSVES Then
                                        mResultados(168) = 1
                                        bMudouDadIni = True
                                    End If

                                    .nivEstagioTSVES = CStr(oCadPes.CR_PFFESESNivEstagio)
                                    If .nivEstagioTSVES <> .HnivEstagioTSVES Then
                                        mResultados(169) = 1
                                        bMudouDadIni = True
                                    End If

                                    .areaAtuacaoTSVES = CR77Lib.ESO_Valida_Texto((oCadPes.CR_PFFESESAreaAtuacao), 50)
                                    If .areaAtuacaoTSVES <> .HareaAtuacaoTSVES Then
                                        mResultados(170) = 1
                                        bMudouDadIni = True
                                    End If

                                    .nrApoliceTSVES = CR77Lib.ESO_Valida_Texto((oCadPes.CR_PFFESESNrApolice), 30)
                                    If .nrApoliceTSVES <> .HnrApoliceTSVES Then
                                        mResultados(171) = 1
                                        bMudouDadIni = True
                                    End If

                                    .vlrBolsaTSVES = oCadPes.CR_PFFESESVlrBolsa
                                    If .vlrBolsaTSVES <> .HvlrBolsaTSVES Then
                                        mResultados(172) = 1
                                        bMudouDadIni = True
                                    End If

                                    .dtPrevistoTerminoTSVES = oCadPes.CR_PFFESESDtPrevistaTermino
                                    If .dtPrevistoTerminoTSVES <> .HdtPrevistoTerminoTSVES Then
                                        mResultados(173) = 1
                                        bMudouDadIni = True
                                    End If

                                    ' Teaching institution data is loaded by code and compared
                                    ' only when found (flags 174 to 181); a missing institution
                                    ' adds no flags. The integration agent below follows the same
                                    ' rule, with flags 182 to 189.
                                    oInstEns.CodInstEnsino = oCadPes.CR_PFFESESCodInstEnsino
                                    oInstEns.TotalSet = False
                                    oInstEns.MontaSet()
                                    If oInstEns.Retorno = 0 Then

                                        .cnpjInstEnsinoTSVES = CR77Lib.ESO_Valida_Texto((oInstEns.CNPJInstEnsino), 14)
                                        If .cnpjInstEnsinoTSVES <> .HcnpjInstEnsinoTSVES Then
                                            mResultados(174) = 1
                                            bMudouDadIni = True
                                        End If

                                        .nomeRazaoInstEnsTSVES = CR77Lib.ESO_Valida_Texto((oInstEns.NomeInstEnsino), 100)
                                        If .nomeRazaoInstEnsTSVES <> .HnomeRazaoInstEnsTSVES Then
                                            mResultados(175) = 1
                                            bMudouDadIni = True
                                        End If

                                        .descLogradouroInstEnsTSVES = CR77Lib.ESO_Valida_Texto((oInstEns.DescLogradouroInst), 80)
                                        If .descLogradouroInstEnsTSVES <> .HdescLogradouroInstEnsTSVES Then
                                            mResultados(176) = 1
                                            bMudouDadIni = True
                                        End If

                                        .nrLogradouroInstEnsTSVES = CR77Lib.ESO_Valida_Texto((oInstEns.NrLogradouroInst), 10)
                                        If .nrLogradouroInstEnsTSVES <> .HnrLogradouroInstEnsTSVES Then
                                            mResultados(177) = 1
                                            bMudouDadIni = True
                                        End If

                                        .bairroInstEnsTSVES = CR77Lib.ESO_Valida_Texto((oInstEns.BairroInst), 60)
                                        If .bairroInstEnsTSVES <> .HbairroInstEnsTSVES Then
                                            mResultados(178) = 1
                                            bMudouDadIni = True
                                        End If

                                        .cepInstEnsTSVES = oInstEns.CEPInst
                                        If .cepInstEnsTSVES <> .HcepInstEnsTSVES Then
                                            mResultados(179) = 1
                                            bMudouDadIni = True
                                        End If

                                        .codMunicipioInstEnsTSVES = oInstEns.CodMunicipioInst
                                        If .codMunicipioInstEnsTSVES <> .HcodMunicipioInstEnsTSVES Then
                                            mResultados(180) = 1
                                            bMudouDadIni = True
                                        End If

                                        .ufInstEnsTSVES = CR77Lib.ESO_Valida_Texto((oInstEns.UFInst), 2)
                                        If .ufInstEnsTSVES <> .HufInstEnsTSVES Then
                                            mResultados(181) = 1
                                            bMudouDadIni = True
                                        End If
                                    End If

                                    oAgInt.CodAgenteIntegr = oCadPes.CR_PFFESESCodAgenteIntegracao
                                    oAgInt.TotalSet = False
                                    oAgInt.MontaSet()
                                    If oAgInt.Retorno = 0 Then

                                        .cnpjAgIntTSVES = CR77Lib.ESO_Valida_Texto((oAgInt.CNPJAgenteIntegr), 14)
                                        If .cnpjAgIntTSVES <> .HcnpjAgIntTSVES Then
                                            mResultados(182) = 1
                                            bMudouDadIni = True
                                        End If

                                        .nomeRazaoAgIntTSVES = CR77Lib.ESO_Valida_Texto((oAgInt.NomeAgenteIntegr), 115)
                                        If .nomeRazaoAgIntTSVES <> .HnomeRazaoAgIntTSVES Then
                                            mResultados(183) = 1
                                            bMudouDadIni = True
                                        End If

                                        .descLogradouroAgIntTSVES = CR77Lib.ESO_Valida_Texto((oAgInt.DescLogradouroAgent), 80)
                                        If .descLogradouroAgIntTSVES <> .HdescLogradouroAgIntTSVES Then
                                            mResultados(184) = 1
                                            bMudouDadIni = True
                                        End If

                                        .nrLogradouroAgIntTSVES = CR77Lib.ESO_Valida_Texto((oAgInt.NrLogradouroAgent), 10)
                                        If .nrLogradouroAgIntTSVES <> .HnrLogradouroAgIntTSVES Then
                                            mResultados(185) = 1
                                            bMudouDadIni = True
                                        End If

                                        .bairroAgIntTSVES = CR77Lib.ESO_Valida_Texto((oAgInt.BairroAgent), 60)
                                        If .bairroAgIntTSVES <> .HbairroAgIntTSVES Then
                                            mResultados(186) = 1
                                            bMudouDadIni = True
                                        End If

                                        .cepAgIntTSVES = oAgInt.CEPAgent
                                        If .cepAgIntTSVES <> .HcepAgIntTSVES Then
                                            mResultados(187) = 1
                                            bMudouDadIni = True
                                        End If

                                        .codMunicipioAgIntTSVES = oAgInt.CodMunicipioAgent
                                        If .codMunicipioAgIntTSVES <> .HcodMunicipioAgIntTSVES Then
                                            mResultados(188) = 1
                                            bMudouDadIni = True
                                        End If

                                        .ufAgIntTSVES = CR77Lib.ESO_Valida_Texto((oAgInt.UFAgent), 2)
                                        If .ufAgIntTSVES <> .HufAgIntTSVES Then
                                            mResultados(189) = 1
                                            bMudouDadIni = True
                                        End If

                                    End If

                                    ' Coordinator CPF and name are compared whether or not the
                                    ' institution or agent was found, with flags 190 and 191.
                                    .cpfCoordenadorTSVES = CR77Lib.ESO_Valida_Texto((oCadPes.CR_PFFESESCoordEstagioCPF), 11)
                                    If .cpfCoordenadorTSVES <> .HcpfCoordenadorTSVES Then
                                        mResultados(190) = 1
                                        bMudouDadIni = True
                                    End If

                                    .nomeCoordenadorTSVES = CR77Lib.ESO_Valida_Texto((oCadPes.CR_PFFESESCoordEstagioNome), 60)
                                    If .nomeCoordenadorTSVES <> .HnomeCoordenadorTSVES Then
                                        mResultados(191) = 1
                                        bMudouDadIni = True
                                    End If

                                End If

                            End If


                            ' aContrTrab is cleared so the S-2205 call to Dependentes receives an
                            ' empty suffix. If afilhoNCalculo comes back True from that call, flag
                            ' 194 is set and the worker counts as changed.
                            aContrTrab = ""

                            If mTipoAlteracao = 1 Then

                                Dependentes(rsListaVinc, afilhoNCalculo, afilhoCalculo, bMudouDadIni, aContrTrab, CDate(dDataOrig))
                                If afilhoNCalculo Then
                                    mResultados(194) = 1
                                    bMudouDadIni = True
                                End If
                            End If

                            ' ExcluiVinc runs for every worker that gets this far, before the
                            ' no-change exit, so it is called whether or not a record is saved.
                            .ExcluiVinc()

                            ' Workers with no flagged difference produce no record and go straight
                            ' to the next row.
                            If Not bMudouDadIni Then
                                GoTo PulaLeitura
                            End If


                            If (bMudouDadIni) Then

                                ' Record choice: S-2205 changes always give one '_1' record. In
                                ' S-2206 and S-2306, a cargo or salary change alone gives '_2', a
                                ' função change alone gives '_3', both give '_2' then '_3', and
                                ' any other change gives '_1'. Each save repeats Dependentes, the
                                ' change key, rectification, change date, key, BuscaChave,
                                ' idEvento, counter and Salva(1).
                                If bGerarInvalido And Not bMudouCodCargo And Not bMudouCodFuncao Then
                                    aContrTrab = "_1"
                                    Dependentes(rsListaVinc, afilhoNCalculo, afilhoCalculo, bMudouDadIni, aContrTrab, CDate(dDataOrig))
                                    .ChaveAlteracao = ""
                                    ' ChaveAlteracao is one digit per flag, 194 digits for this
                                    ' record; the digits are the flags while bMudouDadIni is True
                                    ' and all '0' otherwise. For example, a change only to the
                                    ' name gives '1' at position 29 and '0' everywhere else.
                                    For iLin = 1 To 194
                                        If Not bMudouDadIni Then
                                            .ChaveAlteracao = .ChaveAlteracao & 0
                                        Else

                                            .ChaveAlteracao = .ChaveAlteracao & mResultados(iLin)
                                        End If
                                    Next
                                    'VS-17431 - Erro de Tag no XML de Retificação ESocial
                                    If opRet(1).Value = True Then

                                        ' With the rectification option opRet(1) selected, a
                                        ' previous receipt found by BuscaRetificacao for this
                                        ' suffix marks the record as rectification 2 carrying that
                                        ' receipt. Otherwise the record is an original, 1, with no
                                        ' receipt.
                                        bRetorno = .BuscaRetificacao(mNrRecibo, aContrTrab)
                                        If bRetorno = True Then
                                            .indRetificacao = 2
                                            .nrRecibo = mNrRecibo
                                        Else
                                            .indRetificacao = 1
                                            .nrRecibo = ""
                                        End If
                                    Else
                                        .indRetificacao = 1
                                        .nrRecibo = ""
                                    End If

                                    ' A '_1' record takes the reference date exactly as typed as
                                    ' its change date.
                                    .dtAlteracao = dData_Temp
                                    ' The final key is the person code plus the suffix; for
                                    ' example, 345 and '_1' give '345_1'. BuscaChave runs after
                                    ' the key is set and before idEvento is computed.
                                    .chvIdentificacao = rsListaVinc.Fields("mteCodPessoa").Value & aContrTrab
                                    .BuscaChave()
                                    .idEvento = oModObj.CR_f77GetIdEvento(Val(sTipoEmpresa), .nrInscricao, (.Evento))
                                    ContRegAAlterar = ContRegAAlterar + 1
                                    .nrReciboRetorno = ""
                                    .Salva(1)

                                End If

                                If Not bGerarInvalido And bMudouCodCargo And Not bMudouCodFuncao Then
                                    aContrTrab = "_2"
                                    Dependentes(rsListaVinc, afilhoNCalculo, afilhoCalculo, bMudouDadIni, aContrTrab, CDate(dDataOrig))
                                    .ChaveAlteracao = ""
                                    ' The keys of '_2' and '_3' records cover all 204 flag
                                    ' positions, one digit each.
                                    For iLin = 1 To 204
                                        If Not bMudouDadIni Then
                                            .ChaveAlteracao = .ChaveAlteracao & 0
                                        Else
                                            .ChaveAlteracao = .ChaveAlteracao & mResultados(iLin)
                                        End If
                                    Next
                                    'VS-17431 - Erro de Tag no XML de Retificação ESocial
                                    If opRet(1).Value = True Then

                                        bRetorno = .BuscaRetificacao(mNrRecibo, aContrTrab)
                                        If bRetorno = True Then
                                            .indRetificacao = 2
                                            .nrRecibo = mNrRecibo
                                        Else
                                            .indRetificacao = 1
                                            .nrRecibo = ""
                                        End If
                                    Else
                                        .indRetificacao = 1
                                        .nrRecibo = ""
                                    End If

                                    'Retorna mtvalter, ciclorem e ciclocontrato
                                    O_iCodMatr = rsListaVinc.Fields("mteCodPessoa").Value
                                    ' Mode 0 looks up the cargo/salary change for the '_2' record.
                                    ' The returned date replaces the typed date only when IsDate6
                                    ' accepts it, and the returned description goes to dscAlt.
                                    mCodPesqueryBuscaVinc2 = 0
                                    O_iCicloAudit = 0

                                    fGetDataAltHistCargoSalarioGratif(O_iCodMatr, dDataOrig, O_aDatAlter, O_aDsc, mCodPesqueryBuscaVinc2, O_iCicloAudit)

                                    .dtAlteracao = IIf(VB6Methods.IsDate6(O_aDatAlter), O_aDatAlter, dData_Temp)
                                    .dscAlt = O_aDsc
                                    .chvIdentificacao = rsListaVinc.Fields("mteCodPessoa").Value & aContrTrab
                                    .BuscaChave()
                                    .idEvento = oModObj.CR_f77GetIdEvento(Val(sTipoEmpresa), .nrInscricao, (.Evento))
                                    ContRegAAlterar = ContRegAAlterar + 1
                                    .nrReciboRetorno = ""
                                    .Salva(1)

                                End If

                                If Not bGerarInvalido And Not bMudouCodCargo And bMudouCodFuncao Then
                                    aContrTrab = "_3"
                                    Dependentes(rsListaVinc, afilhoNCalculo, afilhoCalculo, bMudouDadIni, aContrTrab, CDate(dDataOrig))
                                    .ChaveAlteracao = ""
                                    For iLin = 1 To 204
                                        If Not bMudouDadIni Then
                                            .ChaveAlteracao = .ChaveAlteracao & 0
                                        Else
                                            .ChaveAlteracao = .ChaveAlteracao & mResultados(iLin)
                                        End If
                                    Next
                                    'VS-17431 - Erro de Tag no XML de Retificação ESocial
                                    If opRet(1).Value = True Then

                                        bRetorno = .BuscaRetificacao(mNrRecibo, aContrTrab)
                                        If bRetorno = True Then
                                            .indRetificacao = 2
                                            .nrRecibo = mNrRecibo
                                        Else
                                            .indRetificacao = 1
                                            .nrRecibo = ""
                                        End If
                                    Else
                                        .indRetificacao = 1
                                        .nrRecibo = ""
                                    End If

                                    'Retorna mtvalter, ciclorem e ciclocontrato
                                    O_iCodMatr = rsListaVinc.Fields("mteCodPessoa").Value
                                    ' Mode 1 is used for the '_3' (função) record; date and
                                    ' description are applied the same way as for '_2'.
                                    mCodPesqueryBuscaVinc2 = 1
                                    O_iCicloAudit = 0

                                    fGetDataAltHistCargoSalarioGratif(O_iCodMatr, dDataOrig, O_aDatAlter, O_aDsc, mCodPesqueryBuscaVinc2, O_iCicloAudit)

                                    .dtAlteracao = IIf(VB6Methods.IsDate6(O_aDatAlter), O_aDatAlter, dData_Temp)
                                    .dscAlt = O_aDsc
                                    .chvIdentificacao = rsListaVinc.Fields("mteCodPessoa").Value & aContrTrab
                                    .BuscaChave()
                                    .idEvento = oModObj.CR_f77GetIdEvento(Val(sTipoEmpresa), .nrInscricao, (.Evento))
                                    ContRegAAlterar = ContRegAAlterar + 1
                                    .nrReciboRetorno = ""
                                    .Salva(1)

                                End If

                                If Not bGerarInvalido And bMudouCodCargo And bMudouCodFuncao Then
                                    ' When both cargo and função changed, two records are saved in
                                    ' turn: '_2' with mode 0 and then '_3' with mode 1, each
                                    ' counted separately in ContRegAAlterar.
                                    aContrTrab = "_2"
                                    Dependentes(rsListaVinc, afilhoNCalculo, afilhoCalculo, bMudouDadIni, aContrTrab, CDate(dDataOrig))
                                    .ChaveAlteracao = ""
                                    For iLin = 1 To 204
                                        If Not bMudouDadIni Then
                                            .ChaveAlteracao = .ChaveAlteracao & 0
                                        Else
                                            .ChaveAlteracao = .ChaveAlteracao & mResultados(iLin)
                                        End If

                                    Next
                                    'VS-17431 - Erro de Tag no XML de Retificação ESocial
                                    If opRet(1).Value = True Then

                                        bRetorno = .BuscaRetificacao(mNrRecibo, aContrTrab)
                                        If bRetorno = True Then
                                            .indRetificacao = 2
                                            .nrRecibo = mNrRecibo
                                        Else
                                            .indRetificacao = 1
                                            .nrRecibo = ""
                                        End If
                                    Else
                                        .indRetificacao = 1
                                        .nrRecibo = ""
                                    End If

                                    'Retorna mtvalter, ciclorem e ciclocontrato
                                    O_iCodMatr = rsListaVinc.Fields("mteCodPessoa").Value
                                    mCodPesqueryBuscaVinc2 = 0
                                    O_iCicloAudit = 0

                                    fGetDataAltHistCargoSalarioGratif(O_iCodMatr, dDataOrig, O_aDatAlter, O_aDsc, mCodPesqueryBuscaVinc2, O_iCicloAudit)

                                    .dtAlteracao = IIf(VB6Methods.IsDate6(O_aDatAlter), O_aDatAlter, dData_Temp)
                                    .dscAlt = O_aDsc
                                    .chvIdentificacao = rsListaVinc.Fields("mteCodPessoa").Value & aContrTrab
                                    .BuscaChave()
                                    .idEvento = oModObj.CR_f77GetIdEvento(Val(sTipoEmpresa), .nrInscricao, (.Evento))
                                    ContRegAAlterar = ContRegAAlterar + 1
                                    .nrReciboRetorno = ""
                                    .Salva(1)

                                    ' The second record reuses the same object, so every field set
                                    ' for '_2' carries over except those reassigned here (key,
                                    ' suffix, rectification, date, description and event ID).
                                    aContrTrab = "_3"
                                    Dependentes(rsListaVinc, afilhoNCalculo, afilhoCalculo, bMudouDadIni, aContrTrab, CDate(dDataOrig))
                                    .ChaveAlteracao = ""
                                    For iLin = 1 To 204
                                        If Not bMudouDadIni Then
                                            .ChaveAlteracao = .ChaveAlteracao & 0
                                        Else
                                            .ChaveAlteracao = .ChaveAlteracao & mResultados(iLin)
                                        End If


                                    Next
                                    'VS-17431 - Erro de Tag no XML de Retificação ESocial
                                    If opRet(1).Value = True Then

                                        bRetorno = .BuscaRetificacao(mNrRecibo, aContrTrab)
                                        If bRetorno = True Then
                                            .indRetificacao = 2
                                            .nrRecibo = mNrRecibo
                                        Else
                                            .indRetificacao = 1
                                            .nrRecibo = ""
                                        End If
                                    Else
                                        .indRetificacao = 1
                                        .nrRecibo = ""
                                    End If

                                    'Retorna mtvalter, ciclorem e ciclocontrato
                                    O_iCodMatr = rsListaVinc.Fields("mteCodPessoa").Value
                                    mCodPesqueryBuscaVinc2 = 1
                                    O_iCicloAudit = 0

                                    fGetDataAltHistCargoSalarioGratif(O_iCodMatr, dDataOrig, O_aDatAlter, O_aDsc, mCodPesqueryBuscaVinc2, O_iCicloAudit)

                                    .dtAlteracao = IIf(VB6Methods.IsDate6(O_aDatAlter), O_aDatAlter, dData_Temp)
                                    .dscAlt = O_aDsc
                                    .chvIdentificacao = rsListaVinc.Fields("mteCodPessoa").Value & aContrTrab
                                    .BuscaChave()
                                    .idEvento = oModObj.CR_f77GetIdEvento(Val(sTipoEmpresa), .nrInscricao, (.Evento))
                                    ContRegAAlterar = ContRegAAlterar + 1
                                    .nrReciboRetorno = ""
                                    .Salva(1)

                                End If

                                ' A change outside the cargo, salary and função group, such as
                                ' only the union CNPJ, gives a '_1' record dated with the typed
                                ' reference date.
                                If Not bGerarInvalido And Not bMudouCodCargo And Not bMudouCodFuncao Then
                                    aContrTrab = "_1"
                                    Dependentes(rsListaVinc, afilhoNCalculo, afilhoCalculo, bMudouDadIni, aContrTrab, CDate(dDataOrig))
                                    .ChaveAlteracao = ""
                                    For iLin = 1 To 204
                                        If Not bMudouDadIni Then
                                            .ChaveAlteracao = .ChaveAlteracao & 0
                                        Else
                                            .ChaveAlteracao = .ChaveAlteracao & mResultados(iLin)
                                        End If

                                    Next
                                    'VS-17431 - Erro de Tag no XML de Retificação ESocial
                                    If opRet(1).Value = True Then

                                        bRetorno = .BuscaRetificacao(mNrRecibo, aContrTrab)
                                        If bRetorno = True Then
                                            .indRetificacao = 2
                                            .nrRecibo = mNrRecibo
                                        Else
                                            .indRetificacao = 1
                                            .nrRecibo = ""
                                        End If
                                    Else
                                        .indRetificacao = 1
                                        .nrRecibo = ""
                                    End If

                                    .dtAlteracao = dData_Temp
                                    .chvIdentificacao = rsListaVinc.Fields("mteCodPessoa").Value & aContrTrab
                                    .BuscaChave()
                                    .idEvento = oModObj.CR_f77GetIdEvento(Val(sTipoEmpresa), .nrInscricao, (.Evento))
                                    ContRegAAlterar = ContRegAAlterar + 1
                                    .nrReciboRetorno = ""
                                    .Salva(1)

                                End If

                            End If

                        End With

' Every skip jumps here, so the recordset still advances to the next worker and the branch loop
' continues.
PulaLeitura:

                        rsListaVinc.MoveNext()
                    Loop

                End If

                ' The branch query is closed before the progress update and before the next branch
                ' runs its own query.
                rsListaVinc.Close()

                Cont = Cont + 1

                oProgresso.CR_iTituloProcesso = "Processando ...Filial: " & CStr(oFilial.NroFilial)

                If mTipoAlteracao = 1 Then

                    ' The percentage is CShort(Cont * dPosCorrente). With 3 branches, 2 done gives
                    ' CShort(66.67), which is 67.
                    oProgresso.CR_SetProgresso("Alteração de Dados Cadastrais do Trabalhador (S-2205)...", CShort(Cont * dPosCorrente))

                ElseIf mTipoAlteracao = 2 Then

                    oProgresso.CR_SetProgresso("Alteração de Contrato de Trabalho (S-2206)...", CShort(Cont * dPosCorrente))

                ElseIf mTipoAlteracao = 3 Then

                    oProgresso.CR_SetProgresso("Trabalhador Sem Vínculo - Alteração Contratual (S-2306)...", CShort(Cont * dPosCorrente))

                End If

                ' When persons were selected and the fetched count equals their number, the
                ' remaining branches are skipped and the bar jumps to 100. For example, with 3
                ' persons selected and all found by the second branch, the pass stops there.
                ' Skipped workers count too, because QtDFunc rises for every fetched row.
                If QtDFunc <> 0 And QtDFunc = VB6ArrayMethods.UBound6(mMatrícula, 1) Then

                    If mTipoAlteracao = 1 Then
                        oProgresso.CR_SetProgresso("Alteração de Dados Cadastrais do Trabalhador (S-2205)...", 100)
                        Exit While
                    ElseIf mTipoAlteracao = 2 Then
                        oProgresso.CR_SetProgresso("Alteração de Contrato de Trabalho (S-2206)...", 100)
                        Exit While
                    ElseIf mTipoAlteracao = 3 Then
                        oProgresso.CR_SetProgresso("Trabalhador Sem Vínculo - Alteração Contratual (S-2306)...", 100)
                        Exit While
                    Else
                        Exit While
                    End If

                End If

                ' Moves on to the next branch; DoEvents6 lets the form repaint between branches.
                oFilial.LeProximo()

                VB6Methods.DoEvents6()

            End While


            ' The pass count goes into the total for its event, which the summary lines below
            ' print.
            If mTipoAlteracao = 1 Then
                QtdAlt_S_2205 = ContRegAAlterar
            ElseIf mTipoAlteracao = 2 Then
                QtdAlt_S_2206 = ContRegAAlterar
            ElseIf mTipoAlteracao = 3 Then
                QtdAlt_S_2306 = ContRegAAlterar
            End If
        Next i

        ' Reloads the change list and returns to the first tab so that the newly saved records are
        ' shown.
        Call sCarregaListaAltCad()

        SSTab1.Tab = 0

        ' The 'Geração' line with the last pass's DataChave and HoraChave is written only when at
        ' least one record was saved; the totals are always written.
        If QtdAlt_S_2205 + QtdAlt_S_2206 + QtdAlt_S_2306 <> 0 Then
            oResumo.CR_GravaTexto("Geração " & CStr(DataChave) & " - " & HoraChave)
            oResumo.CR_GravaTexto(" ")
        End If

        oResumo.CR_GravaTexto("Total de Registros S-2205......................: " & CStr(QtdAlt_S_2205))
        oResumo.CR_GravaTexto("Total de Registros S-2206......................: " & CStr(QtdAlt_S_2206))
        oResumo.CR_GravaTexto("Total de Registros S-2306......................: " & CStr(QtdAlt_S_2306))
        oResumo.CR_GravaTexto("Total Geral de Registros Processados...........: " & CStr(QtdAlt_S_2205 + QtdAlt_S_2206 + QtdAlt_S_2306))
        oResumo.CR_GravaTexto(" ")
        oResumo.CR_GravaTexto("FIM DA GERAÇÃO DO ARQUIVO " & VB.Today & " - " & TimeOfDay)
        oResumo.CR_ExibeResumo(True)

        If ArqEstag1 <> 0 Then VB6FileMethods.FileClose6(ArqEstag1)
        ' The summary object is released only on the normal path; error and abort exits keep the
        ' reference until the next run replaces it.
        oResumo = Nothing

' Common exit for normal completion, aborted checks and errors: closes the progress window,
' re-enables the button and restores the cursor.
Err_Form:

        oProgresso.CR_Termina()

        Me.cmdAtualizacao.Enabled = True

        MousePointer = VBRUN.MousePointerConstants.vbDefault

        Exit Sub

' Reports the error with the title of the current pass; when mTipoAlteracao is none of 1, 2 or 3,
' nothing is shown. Resume Err_Form then clears the error and runs the common exit.
Trata_Erro:
        If mTipoAlteracao = 1 Then
            oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Alteração de Dados Cadastrais do Trabalhador (S-2205)...", 0)
        ElseIf mTipoAlteracao = 2 Then
            oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Alteração de Contrato de Trabalho (S-2206)...", 0)
        ElseIf mTipoAlteracao = 3 Then
            oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Trabalhador Sem Vínculo - Alteração Contratual (S-2306)...", 0)

        End If
        Resume Err_Form
        Resume

    End Sub

End Class
