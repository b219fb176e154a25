' Generates the eSocial S-1200 remuneration records for the competence typed on the form, inside a
' single click handler that validates, queries and saves in one pass. Control runs from the
' privilege and prior-event checks, through the four filter lists, the sheet grid and the company
' and branch parameters, into a loop over distinct CPFs. For each CPF the loop walks that CPF's
' current-period headers and the prior-period headers linked to them by agreement. State is shared
' through objects and arrays declared outside this method: one reusable record object per record
' kind, the sheet arrays filled from the grid, and parameters such as iTipoMatricula and
' idUtlFichaRateio that are read before the loop. Within a header the items are saved before the
' payment record that carries their net pay, and each run of SalvaDireto(1) item saves is followed
' by one SalvaDireto(9) call.
Imports VB = Microsoft.VisualBasic
Imports Microsoft.VisualBasic.FileSystem
Imports VBLibrary

Partial Class f77ESOS1200RemunRGPS
    Inherits VBLibrary.VB6Form

    ''' <summary>
    ''' Builds the S-1200 records for the typed competence. It validates the filters, sheets and
    ''' parameters, then loops over the CPFs of the selected closed sheets, saving header,
    ''' payment, item, health-plan, judicial-process, multiple-employment and prior-period
    ''' records for each.
    ''' </summary>
    Private Sub cmdAtualizacao_Click() Handles cmdAtualizacao.Click
        ' rsCPF holds the distinct CPFs. It is opened twice with the same query text: the first
        ' recordset is walked only to count rows for the progress bar, and the second one drives
        ' the main loop, whose position is moved only at L_ProximoCPF.
        Dim rsCPF As ADODB.Recordset
        ' rsHeader holds the current-period headers of the persons found for one CPF. It is
        ' reopened for every CPF and walked to EOF inside the CPF loop, and most per-header
        ' queries read their key columns from its current row.
        Dim rsHeader As ADODB.Recordset
        ' rsHeaderOrig holds the original-period headers of one agreement and one original
        ' competence, and is reopened for each row of rsCompetOrig.
        Dim rsHeaderOrig As ADODB.Recordset
        ' rsAcordo lists the distinct agreements whose headers point back, through PARAMCALC, to
        ' the current row of rsHeader.
        Dim rsAcordo As ADODB.Recordset
        ' rsCompetOrig lists the distinct original competences and original validity starts of one
        ' agreement, in ascending order.
        Dim rsCompetOrig As ADODB.Recordset
        ' rsRubricas is shared by four item queries: direct and allocation items of the current
        ' period, and direct and allocation items of the prior period. Each query replaces the
        ' previous recordset, so it must be fully read before the next query runs.
        Dim rsRubricas As ADODB.Recordset
        ' rsConv holds the agreement codes of one person whose end dates fall inside a header's
        ' validity; it feeds the ten codConv fields of the item objects.
        Dim rsConv As ADODB.Recordset
        ' rsPlanoSaude holds health-plan sums grouped by operator, registry and dependant number,
        ' for one operator and supplier pair.
        Dim rsPlanoSaude As ADODB.Recordset
        Dim rsPrestador As ADODB.Recordset
        ' rsMapaGPS is filled only in allocation mode, from the first branch and lotação pair of a
        ' header, and then supplies the establishment of every allocation item of that header.
        Dim rsMapaGPS As ADODB.Recordset
        ' rsRateio lists the distinct branch and lotação pairs of one header's allocation rows.
        Dim rsRateio As ADODB.Recordset
        Dim i As Short
        Dim iPosPonto As Short
        Dim sSql As String = ""
        Dim dtSistema As Date
        Dim sHoraSistema As String = ""
        Dim iTotalRegs As Integer
        Dim iRegAtual As Integer
        ' fFator is the percentage each CPF adds to the progress bar, 100 divided by the counted
        ' CPFs.
        Dim fFator As Double
        ' fTempo keeps the Timer6 value taken at the start of the wait that precedes the
        ' generation stamp.
        Dim fTempo As Double
        Dim vtFiltroPess() As Integer
        Dim vtFiltroFil() As Short
        Dim vtFiltroLot() As String
        Dim vtFiltroTipoPessoa() As String
        Dim iCont As Short
        ' sNrReciboAnt receives the receipt of an earlier S-1200 found for the same CPF and
        ' competence, and decides whether the CPF is kept by an original run or a rectification
        ' run.
        Dim sNrReciboAnt As String = ""
        ' The query fragments from sCmdSelect to sCmdOrder are reused across the CPF, header,
        ' agreement and original-period queries. Each query rebuilds only some of them and keeps
        ' the rest, so sCmdFrom and sCmdWhere built for the header query carry into every
        ' agreement query for the rest of the run.
        Dim sCmdSelect As String = ""
        Dim sCmdFrom As String = ""
        Dim sCmdFromAux As String = ""
        Dim sCmdWhere As String = ""
        Dim sCmdWhereAux As String = ""
        Dim sCmdAnd As String = ""
        Dim sCmdAndAux As String = ""
        Dim sCmdOrder As String = ""
        ' sFiltroFolha holds only the company, competence and sheet conditions, without joins or
        ' list filters, and is handed to the CPF-to-person lookup.
        Dim sFiltroFolha As String = ""
        Dim sCompet As String = ""
        ' iCompet is the competence stored on every record of the run: YYYYMM for a monthly run
        ' and YYYY13 for a 13th-salary run.
        Dim iCompet As Integer
        ' iIndApuracao is 1 for monthly and 2 for 13th salary. It is stored as indApuracao and
        ' also forms the sheet-process code passed to CR_f77GetFolhaProcesso.
        Dim iIndApuracao As Short
        Dim sPerApuracao As String = ""
        ' iQtdFolhas counts the sheets marked in the grid and sets the size of every sheet array.
        Dim iQtdFolhas As Short
        Dim iTpFolha As Short
        Dim sCodFolha As String = ""
        Dim sDescFolha As String = ""
        Dim sMsg As String = ""
        ' lCodPessoa is set by the CPF lookup and is cleared to 0 when the CPF maps to no person
        ' or to several persons, so calls made with it after that point receive 0.
        Dim lCodPessoa As Integer
        ' iRetPessoa keeps the lookup result for the whole CPF, so the judicial-process block can
        ' choose between the one loaded person and the list in vtPessoas.
        Dim iRetPessoa As Short
        Dim sCPF As String = ""
        Dim vtCmpUsr() As String
        Dim vtOutrEmpr() As String
        Dim dblVlrRemun As Double
        ' sCodPessoas is the comma list of person codes returned for the CPF. It is pasted as it
        ' stands into the IN clause of the header query.
        Dim sCodPessoas As String = ""
        Dim vtPessoas() As String
        ' sIdeRecPgto is rebuilt for every header and is the link carried by its payment record,
        ' its items, its health-plan records and its prior-period records.
        Dim sIdeRecPgto As String = ""
        Dim dblValor As Double
        Dim iQtdDiasAv As Short
        Dim iIndMV As Short
        Dim iQtdDiasTrab As Short
        Dim iArq As Short
        ' vDataInicial is an Object set once, after all sheet checks, and passed to CR_FormatData
        ' for the termination filter of the CPF query.
        Dim vDataInicial As Object = Nothing
        Dim iUltimoDia As Short
        Dim iMes As Short
        Dim iAno As Short
        ' lTotalRegs counts the CPFs for which a header record was saved; it is the total written
        ' to the summary at the end.
        Dim lTotalRegs As Integer
        ' iIndConv indexes the ten agreement-code fields while rsConv is read, and keeps counting
        ' past the last field.
        Dim iIndConv As Integer
        ' sClassTrib holds branch parameter 10, which decides whether indSimples is read from the
        ' header or forced to 0.
        Dim sClassTrib As String = ""

        ' Any runtime error goes to the handler at the end, which shows the error and resumes
        ' at the exit block. This method opens no transaction, so records saved before the
        ' error remain.
        On Error GoTo L_cmdAtualizacao_Click_Err

        ' A failed privilege check exits before anything has changed on the form.
        If Not CR77Lib.CR_f76ChecaUsrPriv(lsUsrPrivInd, 2, 0) Then
            ' Leaving here does not pass through the exit block, so CR_Termina and the cursor
            ' reset do not run; at this point nothing has been changed that they would need to
            ' undo.
            Exit Sub
        End If

        ' When CR_f77CtrGerEventoPrevio returns True for "S-1200", nothing is generated and
        ' control falls through to the exit block.
        If CR77Lib.oModObj.CR_f77CtrGerEventoPrevio("S-1200") Then
        Else
            If iArq <> 0 Then
                VB6FileMethods.FileClose6(iArq)
            End If
            ' The old reference is dropped before the new manager is made, so a summary left by an
            ' earlier click, such as one that found no CPFs and was never shown, is not reused.
            oResumo = Nothing
            ' A new summary manager is made for each click. Header lines are written before
            ' validation, but the summary is shown only when the CPF loop completes.
            oResumo = New CRResMgr80.CRGerenciadorResumos
            With oResumo
                ' CR_DirTemp, CR_NomeArquivo and CR_NroEstacao are set from the session before any
                ' text is written. The "Arquivo:" line below repeats the prefix "Log_S1200_" as a
                ' separate literal, so a change to one of them needs the same change in the other.
                .CR_DirTemp = CR77LibLogin.HSIS.DiretorioTemp
                .CR_NomeArquivo = "Log_S1200_"
                .CR_Formato = 0
                .CR_NroEstacao = CR77LibLogin.HSIS.NroEstacao
                .CR_Titulo = "Resumo de Geração do Evento S-1200"
                ' The first lines written are the company code and name and then today's date and
                ' time of day, so the header records when the click started, while the closing
                ' line written after the loop records when it ended.
                .CR_GravaTexto(CR77LibLogin.HSIS.CodEmpresa & " - " & CR77LibLogin.HSIS.NomeEmpresa)
                .CR_GravaTexto("Data Corrente: " & Today)
                .CR_GravaTexto("Hora Corrente: " & TimeOfDay)
                ' The station number is padded to four digits, so station 7 gives
                ' "Log_S1200_0007.txt".
                .CR_GravaTexto("Arquivo: " & CR77LibLogin.HSIS.DiretorioTemp & "Log_S1200_" & VB.Right("0000" & CR77LibLogin.HSIS.NroEstacao, 4) & ".txt")
                ' A dashed separator and a blank line close the header block; every line written
                ' after the CPF loop follows it.
                .CR_GravaTexto("----------------------------------------------------------------------------------------------------------------------------------------------------")
                .CR_GravaTexto(" ")
            End With
            ' FolhaAberta is not declared in this method, so its value outlives the click.
            ' Clearing it here lets the first grid pass start from "no open sheet found".
            FolhaAberta = False

            ' The competence is checked only when all six digits are typed. The first four are
            ' the year and the last two the month.
            If VB6Methods.Len6(txeCompetFiltro.ClipText) = 6 Then
                ' With six characters, the left four plus the right two rebuild the same text, so
                ' sCompet is the typed YYYYMM. It serves only this check and is reassigned once
                ' the apuração type is known.
                sCompet = VB.Left(txeCompetFiltro.ClipText, 4) & VB.Right(txeCompetFiltro.ClipText, 2)
                ' A nonzero return from CR_fValidaCompetencia marks the competence as invalid;
                ' message 535 is shown and focus goes back to the competence field before the
                ' click ends.
                If CR77Lib.oLib.CR_fValidaCompetencia(sCompet) <> 0 Then
                    CR77Lib.oErr.CR_Msg(535, 16, "Crítica")
                    txeCompetFiltro.SetFocus()
                    Exit Sub
                End If
            End If

            ' The filter arrays are 1-based and element 0 is unused. UBound therefore equals
            ' the number of selected entries, and it stays 0 when nothing is selected, which
            ' adds no clause to the query.
            ReDim Preserve vtFiltroFil(0)
            If lstDados(0).SelCount > 0 Then
                iCont = 0
                ' The loop index i is a Short, and the same variable is reused by every list, grid
                ' and array loop in this method, including the loops inside the CPF loop.
                For i = 0 To lstDados(0).ListCount - 1
                    If lstDados(0).Selected(i) Then
                        ' iCont grows only for selected entries, so the array is dense from 1 to
                        ' the number of selections, whatever the positions of those entries in the
                        ' list.
                        iCont = iCont + 1
                        ReDim Preserve vtFiltroFil(iCont)
                        ' The branch number is the text before the first "-" of the list
                        ' entry, so "12 - X" gives 12. An entry without "-" gives VB.Left a
                        ' negative length, which raises an error that the handler catches.
                        vtFiltroFil(iCont) = CShort(Val(Trim(VB.Left(lstDados(0).List(i), InStr(lstDados(0).List(i), "-") - 1))))
                    End If
                Next
            End If

            ' Lotação codes are kept as trimmed text, because they are quoted when they enter the
            ' query.
            ReDim Preserve vtFiltroLot(0)
            If lstDados(1).SelCount > 0 Then
                iCont = 0
                For i = 0 To lstDados(1).ListCount - 1
                    If lstDados(1).Selected(i) Then
                        iCont = iCont + 1
                        ReDim Preserve vtFiltroLot(iCont)
                        ' As with branches, the code is the text before the first "-", so every
                        ' lotação entry must contain a dash or VB.Left receives a negative length.
                        vtFiltroLot(iCont) = Trim(VB.Left(lstDados(1).List(i), InStr(lstDados(1).List(i), "-") - 1))
                    End If
                Next
            End If

            ' Unlike the other lists, an empty selection of person types means every listed
            ' type. The query is therefore always limited to the types shown in the list.
            ReDim Preserve vtFiltroTipoPessoa(0)
            If lstDados(2).SelCount > 0 Then
                iCont = 0
                For i = 0 To lstDados(2).ListCount - 1
                    If lstDados(2).Selected(i) Then
                        iCont = iCont + 1
                        ReDim Preserve vtFiltroTipoPessoa(iCont)
                        vtFiltroTipoPessoa(iCont) = Trim(VB.Left(lstDados(2).List(i), InStr(lstDados(2).List(i), "-") - 1))
                    End If
                Next
            Else
                ' When nothing is selected, iCont ends equal to ListCount, so a list with no
                ' entries at all leaves UBound at 0 and the person-type clause is omitted.
                iCont = 0
                For i = 0 To lstDados(2).ListCount - 1
                    iCont = iCont + 1
                    ReDim Preserve vtFiltroTipoPessoa(iCont)
                    vtFiltroTipoPessoa(iCont) = Trim(VB.Left(lstDados(2).List(i), InStr(lstDados(2).List(i), "-") - 1))
                Next
            End If

            ' Person codes are Integers and go into the query unquoted.
            ReDim Preserve vtFiltroPess(0)
            If lstDados(3).SelCount > 0 Then
                iCont = 0
                For i = 0 To lstDados(3).ListCount - 1
                    If lstDados(3).Selected(i) Then
                        iCont = iCont + 1
                        ReDim Preserve vtFiltroPess(iCont)
                        ' The person code is read from the last ten characters of the entry,
                        ' so the code must end the entry. Val skips leading spaces, so "Name
                        ' 1234" gives 1234.
                        vtFiltroPess(iCont) = CInt(Val(VB.Right(lstDados(3).List(i), 10)))
                    End If
                Next
            End If

            ' This check runs after all four lists have been parsed, so a list entry that raises
            ' an error is reported by the handler before this message can appear.
            If Not opTpApur(0).Value And Not opTpApur(1).Value Then
                VB6Methods.MsgBox6("Defina o tipo de apuração (Mensal ou 13º Salário)!", MsgBoxStyle.Critical, "Crítica")
                Exit Sub
            End If

            ' For a typed "202305", monthly gives sCompet 202305 and perApuracao "2023-05".
            ' The 13th salary gives 202313 and "2023".
            If opTpApur(0).Value Then
                ' In monthly mode the whole typed text, for example "202305", becomes the
                ' competence without any change.
                sCompet = txeCompetFiltro.ClipText
                iIndApuracao = 1
                sPerApuracao = VB.Left(txeCompetFiltro.ClipText, 4) & "-" & VB.Right(txeCompetFiltro.ClipText, 2)
            Else
                ' The 13th-salary competence keeps the typed year and replaces the month with 13,
                ' so "202312" gives "202313".
                sCompet = VB.Left(txeCompetFiltro.ClipText, 4) & "13"
                iIndApuracao = 2
                sPerApuracao = VB.Left(txeCompetFiltro.ClipText, 4)
            End If
            ' Months run from 01 to 12, so a 13th-salary Competencia of YYYY13 never equals a
            ' monthly one of the same year. CInt raises an error, caught by the handler, when the
            ' text is not numeric.
            iCompet = CInt(sCompet)

            ' The first grid pass only sets FolhaAberta; iQtdFolhas is reset again before the
            ' selection pass, which is the one that counts.
            iQtdFolhas = 0
            ' Row 0 is not scanned. Each read first sets Row and Col, because Text and CellPicture
            ' return the grid's current cell.
            For i = 1 To grCot.Rows - 1
                grCot.Row = i
                grCot.Col = 0
                ' Rows whose column 0 is empty are passed over in both grid passes.
                If grCot.Text <> "" Then
                    ' The process code passed is 61 for monthly and 62 for 13th salary, that
                    ' is, 6 followed by iIndApuracao. A return of 2 marks a sheet not flagged
                    ' for eSocial, so only flagged sheets are checked for being closed.
                    If CR77Lib.oModObj.CR_f77GetFolhaProcesso(CShort(Val(6 & iIndApuracao)), "000", VB.Left(grCot.Text, 2) & VB.Right(grCot.Text, 2)) <> 2 Then
                        ' Only the first character of column 6 is tested below.
                        grCot.Col = 6
                        ' A column 6 value starting with "1" leaves FolhaAberta as it is. Any
                        ' other value sets it, and once set it stays set for the rest of the
                        ' scan.
                        If VB.Left(grCot.Text, 1) = "1" Then
                            If Not FolhaAberta Then
                                FolhaAberta = False
                            End If
                        Else
                            FolhaAberta = True
                        End If
                    End If
                End If
            Next

            ' When the application path ends in "\PRJ" the open-sheet check is bypassed.
            ' Everywhere else, one open flagged sheet stops the run.
            If VB.Right(VisualBasic6_Support.App6.Path, 4) = "\PRJ" Then
            ElseIf FolhaAberta Then
                VB6Methods.MsgBox6("Há folhas vinculadas ao eSocial no Cadastro de Folhas não encerradas nesta competência. É necessário que todas as folhas estejam encerradas!", MsgBoxStyle.Critical, "Crítica")
                Exit Sub
            End If

            ' The second pass rebuilds the sheet arrays from scratch, counting only rows whose
            ' column 2 shows the picOk picture.
            iQtdFolhas = 0
            For i = 1 To grCot.Rows - 1
                grCot.Row = i
                grCot.Col = 2
                ' A row counts as selected when column 2 shows picOk's picture, compared by
                ' reference. Each selected sheet is appended to the sheet arrays at index
                ' iQtdFolhas. The arrays are resized to exactly that count, so entries left by
                ' an earlier run beyond it are dropped.
                If grCot.CellPicture Is picOk.Picture Then
                    iQtdFolhas = iQtdFolhas + 1
                    ' The six sheet arrays are not declared in this method. They are 1-based like
                    ' the filter arrays, and all six grow together, so index k describes the same
                    ' sheet in each of them.
                    ReDim Preserve vtCodFolha(iQtdFolhas)
                    ReDim Preserve vtCompetFolha(iQtdFolhas)
                    ReDim Preserve vtDtInicVigencia(iQtdFolhas)
                    ReDim Preserve vtDtFimVigencia(iQtdFolhas)
                    ReDim Preserve vtTpFol(iQtdFolhas)
                    ReDim Preserve vtCaracFolha(iQtdFolhas)
                    grCot.Col = 0
                    iPosPonto = InStr(grCot.Text, ".")
                    ' The sheet code is the text before the dot plus the last two characters,
                    ' so "AB.CD" gives "ABCD". Text without a dot gives VB.Left a negative
                    ' length and raises an error.
                    vtCodFolha(iQtdFolhas) = VB.Left(grCot.Text, iPosPonto - 1) & VB.Right(grCot.Text, 2)
                    grCot.Col = 3
                    ' The start and end of validity are kept as the grid text, and are turned into
                    ' date literals by CR_FormatData only when the sheet clauses are built.
                    vtDtInicVigencia(iQtdFolhas) = grCot.Text
                    ' The sheet competence is taken from the start date as year and then
                    ' two-digit month, so a start in May 2023 gives 202305.
                    vtCompetFolha(iQtdFolhas) = CInt(Year(CDate(grCot.Text)) & VB6Methods.Format6(Month(CDate(grCot.Text)), "0#", 0, 0))
                    grCot.Col = 4
                    vtDtFimVigencia(iQtdFolhas) = grCot.Text
                    grCot.Col = 5
                    ' Column 5 is selected here because its text is the input of
                    ' CR_fCaracFolhaNum two lines down.
                    iTpFolha = CR77Lib.oModObj.CR_fGetTipoFolha(CR77Lib.P_EmpTpFolha, vtCodFolha(iQtdFolhas))
                    ' The sheet type is looked up from P_EmpTpFolha by the code built above, not
                    ' read from the grid, and it picks the form of this sheet's clause in both the
                    ' CPF query and sFiltroFolha.
                    vtTpFol(iQtdFolhas) = iTpFolha
                    ' The characteristic is numeric and goes into the SQL unquoted, as
                    ' fihCaracFolha = value.
                    vtCaracFolha(iQtdFolhas) = CR77Lib.CR_fCaracFolhaNum(grCot.Text, iTpFolha)
                    ' A selected sheet that is not flagged for eSocial needs confirmation.
                    ' Answering anything but Yes ends the run before any record is saved.
                    If CR77Lib.oModObj.CR_f77GetFolhaProcesso(CShort(Val(6 & iIndApuracao)), "000", vtCodFolha(iQtdFolhas)) = 2 Then
                        grCot.Col = 0
                        ' sCodFolha is reused to show the raw grid code in the message.
                        sCodFolha = grCot.Text
                        grCot.Col = 1
                        sDescFolha = grCot.Text
                        ' The message joins the raw grid code from column 0 and the description
                        ' from column 1.
                        sMsg = "A folha " & sCodFolha & " - " & sDescFolha & " NÃO está assinalada no Cadastro de Folhas"
                        sMsg &= " como integrando a geração do eSocial! Prossegue assim mesmo?"
                        If VB6Methods.MsgBox6(sMsg, MsgBoxStyle.YesNo Or MsgBoxStyle.Question, "Aviso") <> MsgBoxResult.Yes Then
                            Exit Sub
                        End If
                    End If
                Else
                    grCot.Col = 0
                    If grCot.Text <> "" Then
                        iPosPonto = InStr(grCot.Text, ".")
                        ' An unselected row's code is built in the same way as a selected one's,
                        ' so CR_f77GetFolhaProcesso receives the same form in both passes.
                        sCodFolha = VB.Left(grCot.Text, iPosPonto - 1) & VB.Right(grCot.Text, 2)
                        ' The reverse case also needs confirmation: a sheet that is flagged
                        ' for eSocial but was left unselected.
                        If CR77Lib.oModObj.CR_f77GetFolhaProcesso(CShort(Val(6 & iIndApuracao)), "000", sCodFolha) = 1 Then
                            grCot.Col = 0
                            sCodFolha = grCot.Text
                            grCot.Col = 1
                            sDescFolha = grCot.Text
                            sMsg = "A folha " & sCodFolha & " - " & sDescFolha & " está assinalada no Cadastro de Folhas"
                            sMsg &= " como integrando a geração do eSocial! Prossegue assim mesmo?"
                            If VB6Methods.MsgBox6(sMsg, MsgBoxStyle.YesNo Or MsgBoxStyle.Question, "Aviso") <> MsgBoxResult.Yes Then
                                Exit Sub
                            End If
                        End If
                    End If
                End If
            Next

            ' At least one selected sheet is required. The sheet clauses below open their
            ' group only when UBound(vtCodFolha) is at least 1.
            If iQtdFolhas = 0 Then
                ' Message 267 is shown and the click ends before any module option or branch
                ' parameter is read.
                CR77Lib.oErr.CR_Msg(267, 16, "Crítica")
                Exit Sub
            End If

            ' Options 33 and 38 of module 6 give the rubric group and the user field for
            ' multiple employment. Both must be nonzero for those records to be built.
            CR77Lib.oFAD.CR_fGetOpcaoModulo(6, 33, sParam)
            ' Val then CShort turns a non-numeric option into 0, and a 0 in either option turns
            ' off the multiple-employment records for every CPF.
            iGrpRubMVinc = CShort(Val(Trim(sParam)))
            CR77Lib.oFAD.CR_fGetOpcaoModulo(6, 38, sParam)
            iCmpUsrMVinc = CShort(Val(Trim(sParam)))

            ' For "202305", vDataInicial is "01/05/2023", the limit used by the termination
            ' filter.
            iAno = CShort(VB.Left(txeCompetFiltro.ClipText, 4))
            iMes = CShort(VB.Right(txeCompetFiltro.ClipText, 2))
            ' vDataInicial keeps this value as text; CR_FormatData later turns it into a literal
            ' for the database class when the termination filter is built.
            vDataInicial = VB6Methods.Format6("01/" & VB6Methods.Format6(iMes, "0#", 0, 0) & "/" & iAno, "dd/mm/yyyy", 0, 0)
            iUltimoDia = CR77Lib.oLib.CR_fUltimoDiaMes(iMes, iAno)
            VB6Methods.Format6(iUltimoDia & "/" & VB6Methods.Format6(iMes, "0#", 0, 0) & "/" & iAno, "dd/mm/yyyy", 0, 0)

            ' The loop runs until Timer6 passes its start value by more than a second, or
            ' wraps at midnight. The date and the time to the second are stamped on every
            ' record, so this keeps the stamp apart from that of a run started in the same
            ' second.
            fTempo = VB6Methods.Timer6()
            Do
                If VB6Methods.Timer6() > fTempo + 1 Or VB6Methods.Timer6() < fTempo Then
                    Exit Do
                End If
                System.Threading.Thread.Sleep(50)
            Loop
            ' Formatting today to dd/mm/yyyy and reading it back drops any time part.
            dtSistema = CDate(VB6Methods.Format6(Today, "dd/mm/yyyy", 0, 0))
            ' Apart from the midnight wrap, this time is taken more than one second after the wait
            ' began, and it is written unchanged into HoraGeracao of every record.
            sHoraSistema = VB6Methods.Format6(TimeOfDay, "hh:mm:ss", 0, 0)
            lTotalRegs = 0

            ' A failed company lookup goes to the exit block without a message. sTipoEmpresa 1
            ' selects the branch's CGCCompleto as the employer number; any other value selects
            ' its CPFNumero.
            With oEmp
                ' The company is looked up by the session's company code, with CR_TotalSet set to
                ' False before CR_BuscaEmpresas is called.
                .CR_CodEmpresa = CR77LibLogin.HSIS.CodEmpresa
                .CR_TotalSet = False
                .CR_BuscaEmpresas()
                If .CR_Retorno <> 0 Then
                    GoTo L_cmdAtualizacao_Click_Exit
                End If
                sTipoEmpresa = .CR_TipoEmpresa
            End With

            ' Parameter 1 names the responsible branch, and every branch parameter below is
            ' read from it.
            iFilialResp = CShort(Val(CR77Lib.oModObj.CR_f77GetParamEmpESocial(CR77LibLogin.HSIS.CodEmpresa, 1)))
            ' A zero branch number, which includes missing or non-numeric content through Val,
            ' ends the click with a message before any record is touched.
            If iFilialResp = 0 Then
                VB6Methods.MsgBox6("Defina a filial matriz/empregador em Parâmetros de Empresa eSocial (parâmetro nro. 1)!", MsgBoxStyle.Critical, "Crítica")
                Exit Sub
            End If

            oFilial.CodEmpresa = CR77LibLogin.HSIS.CodEmpresa
            oFilial.NroFilial = iFilialResp
            ' The responsible branch is looked up with Habilitado set to 9 and TotalSet False
            ' before MontaSet, and its Retorno is tested below.
            oFilial.Habilitado = 9
            oFilial.TotalSet = False
            oFilial.MontaSet()
            ' When the branch lookup fails, sNrInEmpresa is not assigned here.
            If oFilial.Retorno = 0 Then
                If Val(sTipoEmpresa) = 1 Then
                    sNrInEmpresa = oFilial.CGCCompleto
                Else
                    sNrInEmpresa = oFilial.CPFNumero
                End If
            End If

            ' Sequence 1 is read with the company and branch copied from oFilial, which hold the
            ' session company and iFilialResp set just above.
            oParFil.FilCodEmpresa = oFilial.CodEmpresa
            oParFil.FilNroFilial = oFilial.NroFilial
            oParFil.FilNroSequencial = 1
            oParFil.MontaSet()
            ' The start-of-validity competence is built from the first four and last two
            ' characters of the parameter text.
            If oParFil.Retorno = 0 Then
                dtIniValidade = oParFil.FilConteudoParam
                ' Content whose first four characters are 2023 and last two are 05 gives 202305;
                ' content that does not form a number raises an error in CInt, which the handler
                ' catches.
                lCompetIniVal = CInt(VB.Left(oParFil.FilConteudoParam, 4) & VB.Right(oParFil.FilConteudoParam, 2))
            End If

            ' From here each parameter is read by setting company, branch and sequence again,
            ' because oParFil keeps the fields of the previous lookup.
            oParFil.FilCodEmpresa = CR77LibLogin.HSIS.CodEmpresa
            oParFil.FilNroFilial = iFilialResp
            oParFil.FilNroSequencial = 20
            oParFil.MontaSet()
            If oParFil.Retorno = 0 Then
                ' When sequence 20 is missing, sNatJuridica keeps whatever it held before this
                ' click, and that value reaches nrInscricao through ESO_NrInsc_NatJur.
                sNatJuridica = oParFil.FilConteudoParam
            End If

            ' Parameter 10 is the tax classification, and only "03" lets indSimples come from
            ' the header.
            oParFil.FilCodEmpresa = CR77LibLogin.HSIS.CodEmpresa
            oParFil.FilNroFilial = iFilialResp
            oParFil.FilNroSequencial = 10
            oParFil.MontaSet()
            If oParFil.Retorno = 0 Then
                sClassTrib = oParFil.FilConteudoParam
            End If

            ' Parameter 630 is required. It is compared as text with "2" and "3" and converted
            ' with CShort for tpAmb, so it must be numeric.
            oParFil.FilCodEmpresa = CR77LibLogin.HSIS.CodEmpresa
            oParFil.FilNroFilial = iFilialResp
            oParFil.FilNroSequencial = 630
            oParFil.MontaSet()
            If oParFil.Retorno = 0 Then
                iIdentifAmbiente = oParFil.FilConteudoParam
            Else
                VB6Methods.MsgBox6("Informe o parametro de Filial nº 630", MsgBoxStyle.Information, Nothing)
                Exit Sub
            End If

            ' Parameter 640 names the rubric whose days fill infComplQtdDiasTrab for vínculo
            ' type 3.
            oParFil.FilCodEmpresa = CR77LibLogin.HSIS.CodEmpresa
            oParFil.FilNroFilial = iFilialResp
            oParFil.FilNroSequencial = 640
            oParFil.MontaSet()
            If oParFil.Retorno = 0 Then
                ' When sequence 640 is missing, idRubDiasTrabCI keeps its earlier value; Val turns
                ' non-numeric content into 0.
                idRubDiasTrabCI = CShort(Val(oParFil.FilConteudoParam))
            End If

            ' Parameter 650 must be 1 or 2. A value of 1 reads items from FICHAFINANC_DETALHE.
            ' A value of 2 reads them from RATEIO_LOTAC and also requires iMetodoRateio = 1.
            oParFil.FilCodEmpresa = CR77LibLogin.HSIS.CodEmpresa
            oParFil.FilNroFilial = iFilialResp
            oParFil.FilNroSequencial = 650
            oParFil.MontaSet()
            If oParFil.Retorno = 0 Then
                idUtlFichaRateio = CShort(Val(oParFil.FilConteudoParam))
            End If
            If Not (idUtlFichaRateio = 1) And Not (idUtlFichaRateio = 2) Then
                VB6Methods.MsgBox6("Informe o parametro de Filial nº 650!", MsgBoxStyle.Critical, "Crítica")
                Exit Sub
            End If
            ' iMetodoRateio is not set in this method; in allocation mode its current value must
            ' be 1, or the click ends with the method shown in the message.
            If idUtlFichaRateio = 2 Then
                If iMetodoRateio <> 1 Then
                    VB6Methods.MsgBox6("O tipo de rateio ativado não se adequa a este tipo de Sefip Rateada. Método: (" & iMetodoRateio & ")", MsgBoxStyle.Critical, "Crítica")
                    Exit Sub
                End If
            End If

            ' Parameter 810 names the rubric for days of notice, read only for collection
            ' types 8 and 9.
            oParFil.FilCodEmpresa = CR77LibLogin.HSIS.CodEmpresa
            oParFil.FilNroFilial = iFilialResp
            oParFil.FilNroSequencial = 810
            oParFil.MontaSet()
            If oParFil.Retorno = 0 Then
                idRubDiasTrabAv = CShort(Val(oParFil.FilConteudoParam))
            End If

            ' Global parameter 1 chooses how matricula is built: 1 uses the external number, 2
            ' uses NroRegistro, and 3 uses the company code plus the person code padded to 12
            ' digits, so "001" and 42 give "001000000000042". Any other value calls
            ' CR_f77GetMatrESocial.
            oParGlo.GloNroSequencial = 1
            oParGlo.TotalSet = False
            oParGlo.MontaSet()
            If oParGlo.Retorno = 0 Then
                ' When global parameter 1 is missing, iTipoMatricula keeps the value it held
                ' before this click.
                iTipoMatricula = CShort(Val(oParGlo.GloConteudoParam))
            End If

            ' Global parameter 2 picks the lotação code. A value of 1, which is also the
            ' default when the parameter is missing, uses fihCodLotacao; any other value uses
            ' fihCodGRPS.
            oParGlo.GloNroSequencial = 2
            oParGlo.TotalSet = False
            oParGlo.MontaSet()
            If oParGlo.Retorno = 0 Then
                ' Val turns non-numeric content into 0, which selects fihCodGRPS like every value
                ' other than 1.
                iOrigLotacTrib = CShort(Val(oParGlo.GloConteudoParam))
            Else
                iOrigLotacTrib = 1
            End If

            ' Every exit before this point leaves the button and cursor untouched. From here
            ' on, all paths, including errors, pass through the exit block, which restores
            ' them.
            Me.MousePointer = VBRUN.MousePointerConstants.vbHourglass
            cmdAtualizacao.Enabled = False

            ' Distinct collapses the many headers and persons that share a CPF into one row, so
            ' each CPF is handled once however many sheets or registrations it has.
            sCmdSelect = "SELECT Distinct pfiCPFNumeroDigito"
            ' The five tables are joined through conditions in the WHERE clause. The header query
            ' later appends FILIAL, GPRS and TIPO_PESSOA to this same FROM list.
            sCmdFrom = " FROM MATRICULA_EXTERNA, PESSOA_FISICA, PESSOA_FIS_FUNC,"
            sCmdFrom &= " FICHAFINANC_HEADER, TIPOFOLHA"
            ' The company code goes in quoted, as text, while the competence below goes in
            ' unquoted.
            sCmdWhere = " WHERE fihCodEmpresa = '" & CR77LibLogin.HSIS.CodEmpresa & "'"
            ' Both person tables are joined on the header's person code, so a person missing from
            ' either table is left out of the CPF list.
            sCmdWhere &= " AND fihCodPessoa =  pfiCodPessoa"
            sCmdWhere &= " AND fihCodPessoa =  pffCodPessoa"
            ' Only external registrations whose mteCandidato is 0 are kept.
            sCmdWhere &= " AND mteCandidato = 0"
            ' The termination filter keeps people with no termination date or with one before
            ' the first day of the competence month.
            sCmdWhere &= " AND  (pffDtRescisao Is Null"
            ' For a May 2023 competence, a termination on 30/04/2023 passes and one on 01/05/2023
            ' does not; the date is written by CR_FormatData for the database class in BDClasse.
            sCmdWhere = sCmdWhere & " OR  (pffDtRescisao < " & CR77Lib.oLib.CR_FormatData(vDataInicial, CR77LibLogin.HSIS.BDClasse) & "))"
            ' The external registration is joined to the header by both company and person.
            sCmdWhere &= " AND mteCodEmpresa = fihCodEmpresa"
            sCmdWhere &= " AND mteCodPessoa =  fihCodPessoa"
            sCmdWhere &= " AND fihTipoFolhaSecund = tflCodFolha"
            ' fihDataCompet is compared with the typed YYYYMM even for 13th salary, where
            ' iCompet is YYYY13.
            sCmdWhere = sCmdWhere & " AND fihDataCompet = " & txeCompetFiltro.ClipText
            ' In the sheet clause, the first sheet opens "AND ((", the rest add " OR (", and a
            ' single ")" closes the group. Type 2 sheets match on code and characteristic
            ' only; other types also match on exact start and end of validity. For sheet A of
            ' type 1 and sheet B of type 2, the clause is AND ((A, dates, carac) OR (B,
            ' carac)).
            For i = 1 To VB6ArrayMethods.UBound6(vtCodFolha, 1)
                If i = 1 Then
                    If vtTpFol(i) <> 2 Then
                        sCmdWhere = sCmdWhere & " AND ((fihTipoFolhaSecund = '" & vtCodFolha(i) & "' AND fihDtInicVigencia = " & CR77Lib.oLib.CR_FormatData(vtDtInicVigencia(i), CR77LibLogin.HSIS.BDClasse) & " AND fihDtFimVigencia = " & CR77Lib.oLib.CR_FormatData(vtDtFimVigencia(i), CR77LibLogin.HSIS.BDClasse) & " AND fihCaracFolha = " & vtCaracFolha(i) & ")"
                    Else
                        sCmdWhere = sCmdWhere & " AND ((fihTipoFolhaSecund = '" & vtCodFolha(i) & "' AND fihCaracFolha = " & vtCaracFolha(i) & ")"
                    End If
                ElseIf vtTpFol(i) <> 2 Then
                    sCmdWhere = sCmdWhere & " OR (fihTipoFolhaSecund = '" & vtCodFolha(i) & "' AND fihDtInicVigencia = " & CR77Lib.oLib.CR_FormatData(vtDtInicVigencia(i), CR77LibLogin.HSIS.BDClasse) & " AND fihDtFimVigencia = " & CR77Lib.oLib.CR_FormatData(vtDtFimVigencia(i), CR77LibLogin.HSIS.BDClasse) & " AND fihCaracFolha = " & vtCaracFolha(i) & ")"
                Else
                    sCmdWhere = sCmdWhere & " OR (fihTipoFolhaSecund = '" & vtCodFolha(i) & "' AND fihCaracFolha = " & vtCaracFolha(i) & ")"
                End If
            Next
            If VB6ArrayMethods.UBound6(vtCodFolha, 1) > 0 Then
                sCmdWhere &= ") "
            End If

            ' sFiltroFolha repeats the sheet clause with company and competence but without
            ' the joins and list filters. It is passed to the CPF-to-person lookup, so both
            ' builders must change together.
            sFiltroFolha = ""
            ' sFiltroFolha starts with " AND", so it can only be appended after an existing
            ' condition.
            sFiltroFolha = sFiltroFolha & " AND fihCodEmpresa = '" & CR77LibLogin.HSIS.CodEmpresa & "'"
            sFiltroFolha = sFiltroFolha & " AND fihDataCompet = " & txeCompetFiltro.ClipText
            For i = 1 To VB6ArrayMethods.UBound6(vtCodFolha, 1)
                If i = 1 Then
                    If vtTpFol(i) <> 2 Then
                        sFiltroFolha = sFiltroFolha & " AND ((fihTipoFolhaSecund = '" & vtCodFolha(i) & "' AND fihDtInicVigencia = " & CR77Lib.oLib.CR_FormatData(vtDtInicVigencia(i), CR77LibLogin.HSIS.BDClasse) & " AND fihDtFimVigencia = " & CR77Lib.oLib.CR_FormatData(vtDtFimVigencia(i), CR77LibLogin.HSIS.BDClasse) & " AND fihCaracFolha = " & vtCaracFolha(i) & ")"
                    Else
                        sFiltroFolha = sFiltroFolha & " AND ((fihTipoFolhaSecund = '" & vtCodFolha(i) & "' AND fihCaracFolha = " & vtCaracFolha(i) & ")"
                    End If
                ElseIf vtTpFol(i) <> 2 Then
                    sFiltroFolha = sFiltroFolha & " OR (fihTipoFolhaSecund = '" & vtCodFolha(i) & "' AND fihDtInicVigencia = " & CR77Lib.oLib.CR_FormatData(vtDtInicVigencia(i), CR77LibLogin.HSIS.BDClasse) & " AND fihDtFimVigencia = " & CR77Lib.oLib.CR_FormatData(vtDtFimVigencia(i), CR77LibLogin.HSIS.BDClasse) & " AND fihCaracFolha = " & vtCaracFolha(i) & ")"
                Else
                    sFiltroFolha = sFiltroFolha & " OR (fihTipoFolhaSecund = '" & vtCodFolha(i) & "' AND fihCaracFolha = " & vtCaracFolha(i) & ")"
                End If
            Next
            If VB6ArrayMethods.UBound6(vtCodFolha, 1) > 0 Then
                sFiltroFolha &= ") "
            End If

            ' Branch and person codes go into the query unquoted, while lotação and
            ' person-type codes are quoted.
            If lstDados(0).SelCount > 0 Then
                ' The first branch opens "fihNroFilial In (", later ones add a comma, and the
                ' closing parenthesis follows the loop, so branches 1 and 3 give "In (1,3)".
                For i = 1 To VB6ArrayMethods.UBound6(vtFiltroFil, 1)
                    If i = 1 Then
                        sCmdWhere = sCmdWhere & " AND fihNroFilial In (" & vtFiltroFil(i)
                    Else
                        sCmdWhere = sCmdWhere & "," & vtFiltroFil(i)
                    End If
                Next
                sCmdWhere &= ")"
            End If

            If lstDados(1).SelCount > 0 Then
                For i = 1 To VB6ArrayMethods.UBound6(vtFiltroLot, 1)
                    If i = 1 Then
                        ' Each lotação is quoted, so codes A1 and B2 give "In ('A1','B2')".
                        sCmdWhere = sCmdWhere & " AND fihCodLotacao In ('" & vtFiltroLot(i) & "'"
                    Else
                        sCmdWhere = sCmdWhere & ",'" & vtFiltroLot(i) & "'"
                    End If
                Next
                sCmdWhere &= ")"
            End If

            For i = 1 To VB6ArrayMethods.UBound6(vtFiltroTipoPessoa, 1)
                If i = 1 Then
                    ' This clause is built without a SelCount test, because the array was filled
                    ' from the whole list when nothing was selected.
                    sCmdWhere = sCmdWhere & " AND fihTipoPessoa In ('" & vtFiltroTipoPessoa(i) & "'"
                Else
                    sCmdWhere = sCmdWhere & ",'" & vtFiltroTipoPessoa(i) & "'"
                End If
            Next
            If VB6ArrayMethods.UBound6(vtFiltroTipoPessoa, 1) > 0 Then
                sCmdWhere &= ")"
            End If

            If lstDados(3).SelCount > 0 Then
                For i = 1 To VB6ArrayMethods.UBound6(vtFiltroPess, 1)
                    If i = 1 Then
                        ' Selected person codes 10 and 42 give "fihCodPessoa In (10,42)".
                        sCmdWhere = sCmdWhere & " AND fihCodPessoa In (" & vtFiltroPess(i)
                    Else
                        sCmdWhere = sCmdWhere & "," & vtFiltroPess(i)
                    End If
                Next
                sCmdWhere &= ")"
            End If

            ' CPFs are processed in ascending order, giving one header record per CPF.
            sCmdOrder = " ORDER BY pfiCPFNumeroDigito ASC"
            ' The full CPF query is the select, the five-table FROM, the joins, termination,
            ' competence, sheet clause and list filters, then the order, in that sequence.
            rsCPF = CR77LibLogin.HSIS.BDConexao.Execute(sCmdSelect & sCmdFrom & sCmdWhere & sCmdOrder, , 0)
            If rsCPF.EOF Then
                ' Message 289 reports that no CPF matched. Control then reaches the exit block,
                ' and the summary started above is neither written to further nor shown.
                CR77Lib.oErr.CR_Msg(289, 16, "Crítica")
            Else
                With CR77Lib.oProgresso
                    ' The progress window is set up with CR_iAtivaGlobal and
                    ' CR_iPermiteInterromper False and its bar at 0 before the CPFs are counted.
                    .CR_iAtivaGlobal = False
                    .CR_iPermiteInterromper = False
                    .CR_iTituloJanela = "Remuneração do Trabalhador RGPS (S-1200)"
                    .CR_iTituloProcesso = "Processando..."
                    .CR_SetProgresso("", 0)
                End With

                ' The first recordset is walked to EOF only to count rows for the progress
                ' bar. The query is then run again, and that second recordset is the one
                ' processed.
                iTotalRegs = 0
                Do While Not rsCPF.EOF
                    iTotalRegs = iTotalRegs + 1
                    rsCPF.MoveNext()
                Loop
                ' rsCPF was not at EOF, so the count is at least 1 and the division is never
                ' by zero. For example, 250 CPFs give a factor of 0.4, so CPF 125 shows 50.
                If iTotalRegs <> 0 Then
                    fFator = 100 / iTotalRegs
                    iRegAtual = 0
                End If
                ' iRegAtual is set to 0 again after the branch, so it starts at 0 whether or not
                ' the branch ran.
                iRegAtual = 0

                rsCPF = CR77LibLogin.HSIS.BDConexao.Execute(sCmdSelect & sCmdFrom & sCmdWhere & sCmdOrder, , 0)
                ' Each pass ends at L_ProximoCPF, which advances rsCPF; every skip jumps there
                ' directly rather than moving the recordset itself.
                Do While Not rsCPF.EOF
                    ' A Null CPF becomes "" and is skipped, but it still counts toward
                    ' progress.
                    sCPF = "" & rsCPF.Fields("pfiCPFNumeroDigito").Value
                    If Trim(sCPF) = "" Then
                    Else
                        ' This object is reused for every CPF, so each path below sets the
                        ' same fields, including the zero and empty ones.
                        With oEsoS1200Rem
                            ' Every record written in this click gets the same generation date and
                            ' time, taken once before the loop.
                            .DataGeracao = dtSistema
                            .HoraGeracao = sHoraSistema
                            .CodEmpresa = CR77LibLogin.HSIS.CodEmpresa
                            .Competencia = iCompet
                            ' cpfTrab takes the raw field value, while sCPF above was built with
                            ' "" & and is used for the blank test and the eSocial check.
                            .cpfTrab = rsCPF.Fields("pfiCPFNumeroDigito").Value
                            ' A return of 0 means no person was found and the CPF is skipped.
                            ' A return of 1 means one person. Any other value means several,
                            ' listed in sCodPessoas.
                            iRetPessoa = CR77Lib.oModObj.CR_f77BuscaCodPessoaAtivaFFPeloCPF(rsCPF.Fields("pfiCPFNumeroDigito").Value, sFiltroFolha, lCodPessoa, sCodPessoas)
                            If iRetPessoa <> 0 Then
                                ' Personal data are loaded before functional data, and both stay
                                ' in F_LEGAIS.oCadPes for the rest of this CPF, except that the
                                ' several-persons loop below replaces the functional part.
                                With F_LEGAIS.oCadPes
                                    .CR_iPessoaFisica = True
                                    .CR_EEMCodEmpresa = CR77LibLogin.HSIS.CodEmpresa
                                    .CR_EEMCodPessoa = lCodPessoa
                                    .CR_BuscaDadosPessoais()
                                    .CR_BuscaDadosFuncionais()
                                End With
                                .NroFilial = F_LEGAIS.oCadPes.CR_EEMNroFilial
                                .nisTrab = F_LEGAIS.oCadPes.CR_PFIPISNumeroDigito
                                ' The worker's name goes through ESO_Valida_Texto with size 70
                                ' before it is stored.
                                .nomeTrab = CR77Lib.ESO_Valida_Texto(VB6SpecialMethods.ByVal6(F_LEGAIS.oCadPes.CR_EEMNomeExtenso), 70)
                                ' oTpPess is loaded once per CPF from the person type of the
                                ' loaded person, and its ESTipoVinculo is read by every vínculo
                                ' test made for this CPF, including those inside the header loops.
                                With oTpPess
                                    .SetTotal = False
                                    .CodTipoPessoa = F_LEGAIS.oCadPes.CR_PESTipoPessoa
                                    .MontaSet()
                                End With
                                ' In environment 2, a worker whose vínculo type is not 3 is
                                ' skipped unless CR_f77VerificaCadeSocial accepts the CPF.
                                If iIdentifAmbiente = "2" Then
                                    If oTpPess.ESTipoVinculo <> 3 Then
                                        If Not CR77Lib.CR_f77VerificaCadeSocial(sCPF) Then
                                            GoTo L_ProximoCPF
                                        End If
                                    End If
                                End If
                                ' indMV, and the personal data above, are read with the person
                                ' code returned by the CPF lookup. When several persons share
                                ' the CPF, lCodPessoa is cleared just below, so later calls
                                ' that take lCodPessoa receive 0 for that CPF.
                                fBuscaInfDepMV(lCodPessoa, CInt(txeCompetFiltro.ClipText), iIndMV)
                                ' indMV is filled by fBuscaInfDepMV for the typed competence,
                                ' before the identification fields are chosen.
                                .indMV = iIndMV
                                If iRetPessoa = 1 Then
                                    ' CodPessoa takes the external registration number, while
                                    ' chvIdentificacao takes the internal person code.
                                    .CodPessoa = F_LEGAIS.oCadPes.CR_EEMNroMatricula
                                    .chvIdentificacao = F_LEGAIS.oCadPes.CR_EEMCodPessoa
                                    If iTipoMatricula = 1 Then
                                        .matricula = F_LEGAIS.oCadPes.CR_EEMNroMatricula
                                    ElseIf iTipoMatricula = 2 Then
                                        .matricula = F_LEGAIS.oCadPes.CR_PFFNroRegistro
                                    ElseIf iTipoMatricula = 3 Then
                                        .matricula = F_LEGAIS.oCadPes.CR_EEMCodEmpresa & VB6Methods.Format6(F_LEGAIS.oCadPes.CR_EEMCodPessoa, "000000000000", 0, 0)
                                    Else
                                        .matricula = CR77Lib.oModObj.CR_f77GetMatrESocial(VB6SpecialMethods.ByVal6(F_LEGAIS.oCadPes.CR_EEMCodPessoa))
                                        ' In the default mode, vínculo types other than 1 get
                                        ' 0 or "", depending on I_TpMatrESocial.
                                        If oTpPess.ESTipoVinculo <> 1 Then
                                            If CR77Lib.I_TpMatrESocial = 1 Then
                                                .matricula = 0
                                            Else
                                                .matricula = ""
                                            End If
                                        End If
                                    End If
                                    ' Category and vínculo fall back to 0 when the person-type
                                    ' lookup fails.
                                    If oTpPess.Retorno = 0 Then
                                        ' With one person, category and vínculo come from the
                                        ' person type loaded in oTpPess for this CPF.
                                        oEsoS1200Rem.ESTipoCategoria = oTpPess.ESTipoCategoria
                                        oEsoS1200Rem.ESTipoVinculo = oTpPess.ESTipoVinculo
                                    Else
                                        oEsoS1200Rem.ESTipoCategoria = 0
                                        oEsoS1200Rem.ESTipoVinculo = 0
                                    End If
                                Else
                                    ' With several persons, the CPF-level identification
                                    ' fields are zero. Each payment record takes its person
                                    ' code from its own header.
                                    vtPessoas = VB6Methods.Split6(Trim(sCodPessoas), ",", -1, CompareMethod.Binary)
                                    lCodPessoa = 0
                                    .CodPessoa = 0
                                    .chvIdentificacao = 0
                                    .matricula = 0
                                    .ESTipoCategoria = 0
                                    .ESTipoVinculo = 0
                                End If
                            Else
                                ' With no person found, the identification fields are cleared
                                ' before the skip, and nothing is saved for this CPF.
                                .NroFilial = 0
                                .nisTrab = ""
                                .nomeTrab = ""
                                lCodPessoa = 0
                                .CodPessoa = 0
                                .chvIdentificacao = 0
                                .matricula = 0
                                .ESTipoCategoria = 0
                                .ESTipoVinculo = 0
                                GoTo L_ProximoCPF
                            End If
                            ' IndExportacao "S", an empty Exportado and the event name are set on
                            ' every CPF that gets this far.
                            .IndExportacao = "S"
                            .Exportado = ""
                            .Evento = "S-1200"
                            ' sNrReciboAnt receives the earlier receipt found by
                            ' VerifExistenciaRecAnterior. A rectification run (opRet(0)) keeps
                            ' only CPFs that have a receipt and sends it with indRetificacao
                            ' 2. An original run skips those CPFs and sends indRetificacao 1,
                            ' so one run produces only one kind.
                            .VerifExistenciaRecAnterior(sNrReciboAnt)
                            ' opRet(0) selects rectification mode; its value is read once per CPF,
                            ' so every kept CPF of one run is of the same kind.
                            If opRet(0).Value Then
                                If sNrReciboAnt <> "" Then
                                    .indRetificacao = 2
                                    .nrRecibo = sNrReciboAnt
                                Else
                                    GoTo L_ProximoCPF
                                End If
                            Else
                                If sNrReciboAnt <> "" Then
                                    GoTo L_ProximoCPF
                                End If
                                .indRetificacao = 1
                                .nrRecibo = ""
                            End If
                            ' indApuracao and perApuracao come from the mode chosen before the
                            ' loop, so they are the same for every CPF of the run.
                            .indApuracao = iIndApuracao
                            .perApuracao = sPerApuracao
                            ' CShort raises an error on non-numeric text, and the error handler
                            ' then ends the whole run, keeping the records already saved.
                            .tpAmb = CShort(iIdentifAmbiente)
                            .procEmi = 1
                            ' verProc joins a fixed prefix with the session's VERSAO text.
                            .verProc = "Mitadex_" & CR77LibLogin.HSIS.VERSAO
                            .tpInscricao = CShort(Val(sTipoEmpresa))
                            .tpInscricao = CShort(Val(sTipoEmpresa))
                            ' nrInscricao is derived by ESO_NrInsc_NatJur from the inscription
                            ' type, the legal nature read as a number through Val, and the number
                            ' chosen earlier in sNrInEmpresa.
                            .nrInscricao = CR77Lib.ESO_NrInsc_NatJur(VB6SpecialMethods.ByVal6(.tpInscricao), CShort(Val(sNatJuridica)), sNrInEmpresa)
                            ' Vínculo type 3 carries the worker's complementary data and the
                            ' previous employer's data. All other types get empty or zero
                            ' values, so nothing from the previous CPF remains.
                            If oTpPess.ESTipoVinculo = 3 Then
                                .infComplNmTrab = F_LEGAIS.oCadPes.CR_EEMNomeExtenso
                                .infComplDtNascto = F_LEGAIS.oCadPes.CR_PFIDataNascimento
                                ' CBO, nature and days are left empty here; for vínculo type 3
                                ' they are filled per header on the payment record instead.
                                .infComplCodCBO = ""
                                .infComplNatAtividade = 0
                                .infComplQtdDiasTrab = 0
                                ' The previous-employer texts pass through ESO_Valida_Texto
                                ' with sizes 14, 30 and 255.
                                .cnpjEmpregadorAnterior = CR77Lib.ESO_Valida_Texto(VB6SpecialMethods.ByVal6(F_LEGAIS.oCadPes.CR_PFFESCNPJEmpregadorAnterior), 14)
                                ' The start date of the previous vínculo is copied as read,
                                ' without ESO_Valida_Texto.
                                .dtInicioVinculoEmprAnterior = F_LEGAIS.oCadPes.CR_PFFESInicioVinculo
                                .matriculaEmpregadorAnterior = CR77Lib.ESO_Valida_Texto(VB6SpecialMethods.ByVal6(F_LEGAIS.oCadPes.CR_PFFESMatriculaAnterior), 30)
                                .observacaoEmprAnterior = CR77Lib.ESO_Valida_Texto(VB6SpecialMethods.ByVal6(F_LEGAIS.oCadPes.CR_PFFESObsVincAnterior), 255)
                            Else
                                .infComplNmTrab = ""
                                .infComplDtNascto = ""
                                .infComplCodCBO = ""
                                .infComplNatAtividade = 0
                                .infComplQtdDiasTrab = 0
                                .cnpjEmpregadorAnterior = ""
                                .dtInicioVinculoEmprAnterior = ""
                                .matriculaEmpregadorAnterior = ""
                                .observacaoEmprAnterior = ""
                            End If
                            ' Intermittent days are looked up by CPF and the typed competence.
                            .qtdDiasInterm = CR77Lib.oModObj.CR_f77NroDiasTrabInterm(F_LEGAIS.oCadPes.CR_PFICPFNumeroDigito, CInt(txeCompetFiltro.ClipText))
                        End With

                        ' For multiple employment, user field iCmpUsrMVinc holds a comma list
                        ' of other user-field numbers. Each of those holds four parts
                        ' separated by "-": inscription type, inscription number, subgroup
                        ' number for fBuscaVlrSubGrupo, and category. A value with fewer than
                        ' four parts raises an error that ends the run.
                        With oEsoS1200RemMV
                            If iGrpRubMVinc <> 0 And iCmpUsrMVinc <> 0 Then
                                ' When the first lookup returns False, no multiple-employment
                                ' record is written for this CPF.
                                If oEstCUs.BuscaValorCmpUsr(lCodPessoa, iCmpUsrMVinc) Then
                                    vtCmpUsr = VB6Methods.Split6(Trim(oEstCUs.VcuString), ",", -1, CompareMethod.Binary)
                                    For i = 0 To VB6ArrayMethods.UBound6(vtCmpUsr, 1)
                                        ' The result of this lookup is not tested, so VcuString is
                                        ' split as it stands after the call.
                                        oEstCUs.BuscaValorCmpUsr(lCodPessoa, CShort(vtCmpUsr(i)))
                                        vtOutrEmpr = VB6Methods.Split6(Trim(oEstCUs.VcuString), "-", -1, CompareMethod.Binary)
                                        ' The remuneration for that subgroup comes back in
                                        ' dblVlrRemun, which is not reset between iterations.
                                        fBuscaVlrSubGrupo(lCodPessoa, iCompet, iGrpRubMVinc, CInt(vtOutrEmpr(2)), dblVlrRemun)
                                        .DataGeracao = dtSistema
                                        .HoraGeracao = sHoraSistema
                                        .CodEmpresa = CR77LibLogin.HSIS.CodEmpresa
                                        .Competencia = iCompet
                                        .cpfTrab = rsCPF.Fields("pfiCPFNumeroDigito").Value
                                        ' The four parts map in order to OutrRemTpInsc,
                                        ' OutrRemNrInsc, the subgroup used above and CodCateg, so
                                        ' "1-123-5-101" gives type 1, number "123", subgroup 5 and
                                        ' category "101".
                                        .OutrRemTpInsc = CShort(vtOutrEmpr(0))
                                        .OutrRemNrInsc = vtOutrEmpr(1)
                                        .OutrRemVlrRemunOE = dblVlrRemun
                                        .CodCateg = vtOutrEmpr(3)
                                        ' Salva runs only when BuscaChave returns False. The
                                        ' same guard is used for every record type below that
                                        ' is saved with Salva(1).
                                        If Not .BuscaChave() Then
                                            .Salva(1)
                                        End If
                                    Next
                                End If
                            End If
                        End With

                        With oEsoS1200RemPJ
                            ' With one person the flags come from the data already loaded; with
                            ' several persons each listed person is reloaded in turn below.
                            If iRetPessoa = 1 Then
                                ' Each judicial-process flag with a process number gives one
                                ' record. Tax type 1 is used for IRRF and type 2 for INSS,
                                ' FGTS and CSind.
                                If F_LEGAIS.oCadPes.CR_PFFESProcJudIRRF = 1 And F_LEGAIS.oCadPes.CR_PFFESProcJudIRRFNro <> "" Then
                                    .DataGeracao = dtSistema
                                    .HoraGeracao = sHoraSistema
                                    .CodEmpresa = CR77LibLogin.HSIS.CodEmpresa
                                    .Competencia = iCompet
                                    .cpfTrab = rsCPF.Fields("pfiCPFNumeroDigito").Value
                                    .ProcJudTpTrib = 1
                                    ' The process number is copied as read, and it is the number
                                    ' used to look up the suspension code.
                                    .ProcJudNrProcJud = F_LEGAIS.oCadPes.CR_PFFESProcJudIRRFNro
                                    ' The suspension code is looked up by company and process
                                    ' number.
                                    .ProcJudCodSusp = CR77Lib.oModObj.CR_f77GetCodSuspProcesso(.CodEmpresa, .ProcJudNrProcJud)
                                    ' Each of the four checks saves at most one record on the same
                                    ' reused object, so fields such as ProcJudCodSusp are
                                    ' overwritten before each save.
                                    If Not .BuscaChave() Then
                                        .Salva(1)
                                    End If
                                End If
                                If F_LEGAIS.oCadPes.CR_PFFESProcJudINSS = 1 And F_LEGAIS.oCadPes.CR_PFFESProcJudINSSNro <> "" Then
                                    .DataGeracao = dtSistema
                                    .HoraGeracao = sHoraSistema
                                    .CodEmpresa = CR77LibLogin.HSIS.CodEmpresa
                                    .Competencia = iCompet
                                    .cpfTrab = rsCPF.Fields("pfiCPFNumeroDigito").Value
                                    .ProcJudTpTrib = 2
                                    .ProcJudNrProcJud = F_LEGAIS.oCadPes.CR_PFFESProcJudINSSNro
                                    .ProcJudCodSusp = CR77Lib.oModObj.CR_f77GetCodSuspProcesso(.CodEmpresa, .ProcJudNrProcJud)
                                    If Not .BuscaChave() Then
                                        .Salva(1)
                                    End If
                                End If
                                If F_LEGAIS.oCadPes.CR_PFFESProcJudFGTS = 1 And F_LEGAIS.oCadPes.CR_PFFESProcJudFGTSNro <> "" Then
                                    .DataGeracao = dtSistema
                                    .HoraGeracao = sHoraSistema
                                    .CodEmpresa = CR77LibLogin.HSIS.CodEmpresa
                                    .Competencia = iCompet
                                    .cpfTrab = rsCPF.Fields("pfiCPFNumeroDigito").Value
                                    ' FGTS records carry tax type 3.
                                    .ProcJudTpTrib = 3
                                    .ProcJudNrProcJud = F_LEGAIS.oCadPes.CR_PFFESProcJudFGTSNro
                                    .ProcJudCodSusp = CR77Lib.oModObj.CR_f77GetCodSuspProcesso(.CodEmpresa, .ProcJudNrProcJud)
                                    If Not .BuscaChave() Then
                                        .Salva(1)
                                    End If
                                End If
                                If F_LEGAIS.oCadPes.CR_PFFESProcJudCSind = 1 And F_LEGAIS.oCadPes.CR_PFFESProcJudCSindNro <> "" Then
                                    .DataGeracao = dtSistema
                                    .HoraGeracao = sHoraSistema
                                    .CodEmpresa = CR77LibLogin.HSIS.CodEmpresa
                                    .Competencia = iCompet
                                    .cpfTrab = rsCPF.Fields("pfiCPFNumeroDigito").Value
                                    ' CSind records carry tax type 4.
                                    .ProcJudTpTrib = 4
                                    .ProcJudNrProcJud = F_LEGAIS.oCadPes.CR_PFFESProcJudCSindNro
                                    .ProcJudCodSusp = CR77Lib.oModObj.CR_f77GetCodSuspProcesso(.CodEmpresa, .ProcJudNrProcJud)
                                    If Not .BuscaChave() Then
                                        .Salva(1)
                                    End If
                                End If
                            Else
                                ' For several persons each code in vtPessoas is loaded into
                                ' F_LEGAIS.oCadPes in turn. After the loop, oCadPes holds the
                                ' functional data of the last code, and the vínculo-3 CBO and
                                ' nature fields below read that data.
                                For i = 0 To VB6ArrayMethods.UBound6(vtPessoas, 1)
                                    With F_LEGAIS.oCadPes
                                        .CR_iPessoaFisica = True
                                        .CR_EEMCodEmpresa = CR77LibLogin.HSIS.CodEmpresa
                                        .CR_EEMCodPessoa = CInt(vtPessoas(i))
                                        ' Only functional data are reloaded for each listed
                                        ' person; the personal data stay those loaded for
                                        ' lCodPessoa before the loop.
                                        .CR_BuscaDadosFuncionais()
                                    End With
                                    ' The four checks repeat the one-person block, now reading the
                                    ' flags of each listed person, so two persons with the same
                                    ' IRRF process give two calls to BuscaChave on the same key.
                                    If F_LEGAIS.oCadPes.CR_PFFESProcJudIRRF = 1 And F_LEGAIS.oCadPes.CR_PFFESProcJudIRRFNro <> "" Then
                                        .DataGeracao = dtSistema
                                        .HoraGeracao = sHoraSistema
                                        .CodEmpresa = CR77LibLogin.HSIS.CodEmpresa
                                        .Competencia = iCompet
                                        .cpfTrab = rsCPF.Fields("pfiCPFNumeroDigito").Value
                                        .ProcJudTpTrib = 1
                                        .ProcJudNrProcJud = F_LEGAIS.oCadPes.CR_PFFESProcJudIRRFNro
                                        .ProcJudCodSusp = CR77Lib.oModObj.CR_f77GetCodSuspProcesso(.CodEmpresa, .ProcJudNrProcJud)
                                        If Not .BuscaChave() Then
                                            .Salva(1)
                                        End If
                                    End If
                                    If F_LEGAIS.oCadPes.CR_PFFESProcJudINSS = 1 And F_LEGAIS.oCadPes.CR_PFFESProcJudINSSNro <> "" Then
                                        .DataGeracao = dtSistema
                                        .HoraGeracao = sHoraSistema
                                        .CodEmpresa = CR77LibLogin.HSIS.CodEmpresa
                                        .Competencia = iCompet
                                        .cpfTrab = rsCPF.Fields("pfiCPFNumeroDigito").Value
                                        .ProcJudTpTrib = 2
                                        .ProcJudNrProcJud = F_LEGAIS.oCadPes.CR_PFFESProcJudINSSNro
                                        .ProcJudCodSusp = CR77Lib.oModObj.CR_f77GetCodSuspProcesso(.CodEmpresa, .ProcJudNrProcJud)
                                        If Not .BuscaChave() Then
                                            .Salva(1)
                                        End If
                                    End If
                                    If F_LEGAIS.oCadPes.CR_PFFESProcJudFGTS = 1 And F_LEGAIS.oCadPes.CR_PFFESProcJudFGTSNro <> "" Then
                                        .DataGeracao = dtSistema
                                        .HoraGeracao = sHoraSistema
                                        .CodEmpresa = CR77LibLogin.HSIS.CodEmpresa
                                        .Competencia = iCompet
                                        .cpfTrab = rsCPF.Fields("pfiCPFNumeroDigito").Value
                                        .ProcJudTpTrib = 3
                                        .ProcJudNrProcJud = F_LEGAIS.oCadPes.CR_PFFESProcJudFGTSNro
                                        .ProcJudCodSusp = CR77Lib.oModObj.CR_f77GetCodSuspProcesso(.CodEmpresa, .ProcJudNrProcJud)
                                        If Not .BuscaChave() Then
                                            .Salva(1)
                                        End If
                                    End If
                                    If F_LEGAIS.oCadPes.CR_PFFESProcJudCSind = 1 And F_LEGAIS.oCadPes.CR_PFFESProcJudCSindNro <> "" Then
                                        .DataGeracao = dtSistema
                                        .HoraGeracao = sHoraSistema
                                        .CodEmpresa = CR77LibLogin.HSIS.CodEmpresa
                                        .Competencia = iCompet
                                        .cpfTrab = rsCPF.Fields("pfiCPFNumeroDigito").Value
                                        .ProcJudTpTrib = 4
                                        .ProcJudNrProcJud = F_LEGAIS.oCadPes.CR_PFFESProcJudCSindNro
                                        .ProcJudCodSusp = CR77Lib.oModObj.CR_f77GetCodSuspProcesso(.CodEmpresa, .ProcJudNrProcJud)
                                        If Not .BuscaChave() Then
                                            .Salva(1)
                                        End If
                                    End If
                                Next
                            End If
                        End With

                        ' Overwriting sCmdSelect, sCmdFrom and sCmdOrder does not affect the
                        ' CPF loop, because rsCPF is already open and the CPF query is not
                        ' built again. The header query reuses sCmdWhere with every list
                        ' filter.
                        sCmdSelect = "SELECT MATRICULA_EXTERNA.*, FICHAFINANC_HEADER.*, TIPOFOLHA.*, GPRS.*, TIPO_PESSOA.*, FILIAL.*"
                        sCmdFrom = " FROM MATRICULA_EXTERNA, PESSOA_FISICA, PESSOA_FIS_FUNC,"
                        sCmdFrom &= " FICHAFINANC_HEADER, TIPOFOLHA"
                        sCmdFrom &= ",FILIAL, GPRS, TIPO_PESSOA"
                        ' The extra joins bring in the branch, collection and person-type columns
                        ' that later fill the establishment, category and vínculo fields.
                        sCmdAnd = " AND fihCodEmpresa = filCodEmpresa And mteNroFilial = filNroFilial"
                        sCmdAnd &= " AND fihCodEmpresa = grpCodEmpresa And fihCodGRPS = grpCodGRPS"
                        sCmdAnd &= " AND tppCodTipoPessoa=fihTipoPessoa"
                        ' sCodPessoas comes from the CPF lookup and must hold at least one
                        ' code. An empty list leaves "IN ()", and the error handler then ends
                        ' the run.
                        sCmdAnd = sCmdAnd & " AND fihCodPessoa IN (" & sCodPessoas & ")"
                        ' Headers with no original validity start are the current-period ones.
                        ' Those that have one are reached through the agreement queries below.
                        sCmdAndAux = " AND fihDtInicVigenciaOrig Is Null"
                        ' Ordering by person, start of validity and payment date keeps the headers
                        ' of one person together and in date order.
                        sCmdOrder = " ORDER BY pfiCPFNumeroDigito ASC, fihCodPessoa ASC, fihDtInicVigencia ASC, fihDataPagto ASC"
                        rsHeader = CR77LibLogin.HSIS.BDConexao.Execute(sCmdSelect & sCmdFrom & sCmdWhere & sCmdAnd & sCmdAndAux & sCmdOrder, , 0)
                        ' A CPF with no current headers is skipped without a header record.
                        ' The multiple-employment and judicial-process records saved above for
                        ' it remain.
                        If rsHeader.EOF Then
                            GoTo L_ProximoCPF
                        End If

                        ' lTotalRegs counts only CPFs whose header record is saved here, and
                        ' it is the total shown in the summary.
                        With oEsoS1200Rem
                            ' ExcluiVinc and BuscaChave are called with the key fields already set
                            ' for this CPF. The BuscaChave result is not tested here, so Salva(1)
                            ' runs whether or not a record was found.
                            .ExcluiVinc()
                            .BuscaChave()
                            ' idEvento is fetched with the inscription type, nrInscricao and the
                            ' event name "S-1200".
                            .idEvento = CR77Lib.oModObj.CR_f77GetIdEvento(CShort(Val(sTipoEmpresa)), .nrInscricao, VB6SpecialMethods.ByVal6(.Evento))
                            .nrReciboRetorno = ""
                            ' Environment 3 gets a fixed receipt text instead of an empty one.
                            If iIdentifAmbiente = "3" Then
                                .nrReciboRetorno = "ReciboGeradoMitadexTestes"
                            End If
                            lTotalRegs = lTotalRegs + 1
                            ' The header record is saved after the CPF's multiple-employment and
                            ' judicial-process records and before any of its payment records.
                            .Salva(1)
                        End With

                        ' Each header row yields one payment record and its items; a jump to
                        ' L_ProximoCPF from inside this loop leaves the remaining headers unread.
                        Do While Not rsHeader.EOF
                            ' ideRecPgto joins the sheet code, the competence as shown by the
                            ' mask, the start of validity and the characteristic with "_". The
                            ' items, health-plan records and period records of this header
                            ' carry it as their link.
                            sIdeRecPgto = rsHeader.Fields("fihTipoFolhaSecund").Value & "_" & txeCompetFiltro.FormattedText & "_" & rsHeader.Fields("fihDtInicVigencia").Value & "_" & rsHeader.Fields("fihCaracFolha").Value
                            With oEsoS1200RemRec
                                .DataGeracao = dtSistema
                                .HoraGeracao = sHoraSistema
                                .CodEmpresa = CR77LibLogin.HSIS.CodEmpresa
                                .Competencia = iCompet
                                .cpfTrab = rsCPF.Fields("pfiCPFNumeroDigito").Value
                                .ideRecPgto = sIdeRecPgto
                                ' vrRec restarts at 0 for every header and is filled only from
                                ' LIQUIDO rubrics.
                                .vrRec = 0
                                .CodPessoa = rsHeader.Fields("fihCodPessoa").Value
                                ' matricula is always the header's external registration number,
                                ' while MatrESocial below follows global parameter 1.
                                .matricula = rsHeader.Fields("fihNroMatrExterno").Value
                                If iTipoMatricula = 1 Then
                                    .MatrESocial = rsHeader.Fields("fihNroMatrExterno").Value
                                ElseIf iTipoMatricula = 2 Then
                                    .MatrESocial = rsHeader.Fields("fihNroRegistro").Value
                                ElseIf iTipoMatricula = 3 Then
                                    .MatrESocial = rsHeader.Fields("fihCodEmpresa").Value & VB6Methods.Format6(rsHeader.Fields("fihCodPessoa").Value, "000000000000", 0, 0)
                                Else
                                    .MatrESocial = CR77Lib.oModObj.CR_f77GetMatrESocial(rsHeader.Fields("fihCodPessoa"))
                                    ' The vínculo test reads oTpPess, which is loaded once per
                                    ' CPF from the person found by the lookup, not this
                                    ' header's tppESTipoVinculo. The prior-period block does
                                    ' the same.
                                    If oTpPess.ESTipoVinculo <> 1 Then
                                        If CR77Lib.I_TpMatrESocial = 1 Then
                                            .MatrESocial = 0
                                        Else
                                            .MatrESocial = ""
                                        End If
                                    End If
                                End If
                                ' "0 &" turns a Null into "0" and 5 into "05", which converts
                                ' to 5. "" & does the same for the text fields.
                                .ESTipoCategoria = 0 & rsHeader.Fields("tppESTipoCategoria").Value
                                .ESTipoVinculo = 0 & rsHeader.Fields("tppESTipoVinculo").Value
                                .dtPgto = "" & rsHeader.Fields("fihDataPagto").Value
                                .codCateg = "" & rsHeader.Fields("fihESCodCateg").Value
                                ' For vínculo type 3, the CBO and nature come from oCadPes,
                                ' and the days come from the rubric named by parameter 640.
                                If oTpPess.ESTipoVinculo = 3 Then
                                    .infComplCodCBO = CR77Lib.oModObj.CR_f76GetCodCBO(CR77LibLogin.HSIS.CodEmpresa, F_LEGAIS.oCadPes.CR_PFFCodCargo, 0)
                                    .infComplNatAtividade = F_LEGAIS.oCadPes.CR_PFFESNatAtividade
                                    ' The days are looked up for lCodPessoa rather than this
                                    ' header's person, for the typed competence and the rubric in
                                    ' idRubDiasTrabCI.
                                    fBuscaRubEsp(lCodPessoa, CInt(txeCompetFiltro.ClipText), idRubDiasTrabCI, 0, iQtdDiasTrab)
                                    .infComplQtdDiasTrab = iQtdDiasTrab
                                Else
                                    ' Other vínculo types reset CBO, nature and days, so values
                                    ' from an earlier header or CPF do not remain on the shared
                                    ' object.
                                    .infComplCodCBO = ""
                                    .infComplNatAtividade = 0
                                    .infComplQtdDiasTrab = 0
                                End If
                            End With

                            If idUtlFichaRateio = 1 Then
                                ' The direct query reads the header's detail rows joined to
                                ' RUBRICA, matched on person, competence, both sheet codes, start
                                ' of validity and characteristic.
                                sSql = "SELECT * FROM FICHAFINANC_DETALHE,RUBRICA"
                                sSql = sSql & " WHERE finCodPessoa = " & rsHeader.Fields("fihCodPessoa").Value
                                sSql = sSql & " AND finDataCompet = " & rsHeader.Fields("fihDataCompet").Value
                                sSql = sSql & " AND finTipoFolha = '" & rsHeader.Fields("fihTipoFolha").Value & "'"
                                sSql = sSql & " AND finTipoFolhaSecund = '" & rsHeader.Fields("fihTipoFolhaSecund").Value & "'"
                                sSql = sSql & " AND finDtInicVigencia = " & CR77Lib.oLib.CR_FormatData(rsHeader.Fields("fihDtInicVigencia").Value, CR77LibLogin.HSIS.BDClasse)
                                sSql = sSql & " AND finCaracFolha = " & rsHeader.Fields("fihCaracFolha").Value
                                sSql &= " AND finCodigoRubrica = rubCodigoRubrica"
                                ' Each OR clause lets rubrics linked as 'Liquido' or 'LIQUIDO'
                                ' pass the nature and event-composition tests, so net pay
                                ' reaches the loop even without an eSocial nature. Only those
                                ' two spellings pass.
                                sSql &= " AND (rubESNatRub Is Not Null or rubVinculacao = 'Liquido' or rubVinculacao = 'LIQUIDO')"
                                sSql &= " AND (rubESNatRub <> 0 or rubVinculacao = 'Liquido' or rubVinculacao = 'LIQUIDO')"
                                sSql &= " AND (rubESCompEvento = 1 or rubVinculacao = 'Liquido' or rubVinculacao = 'LIQUIDO')"
                                ' Amounts must be positive, except that a zero amount is kept
                                ' for natures 9950 and 9951. A LIQUIDO rubric with a zero
                                ' amount is dropped, and vrRec then stays 0.
                                sSql &= " AND (finValorMonetario > 0 or (finValorMonetario =0 and (rubESNatRub = 9950  or rubESNatRub = 9951)))"
                                ' The query has no ORDER BY, so items are saved in the order the
                                ' database returns them.
                                rsRubricas = CR77LibLogin.HSIS.BDConexao.Execute(sSql, , 0)
                                If Not rsRubricas.EOF Then
                                    ' qtdDiasAv is filled only for collection types 8 and 9,
                                    ' and is set to 0 for other types or when the header has
                                    ' no rubrics.
                                    Select Case Val(0 & rsHeader.Fields("grpESTipoRecolhimento").Value)
                                        Case 8, 9
                                            ' The days of notice are looked up for this header's
                                            ' person, the typed competence and the rubric in
                                            ' idRubDiasTrabAv.
                                            fBuscaRubEsp(CInt(rsHeader.Fields("fihCodPessoa").Value), CInt(txeCompetFiltro.ClipText), idRubDiasTrabAv, 0, iQtdDiasAv)
                                            ' The value is set on the shared item object before
                                            ' the item loop, so every item of this header carries
                                            ' it.
                                            oEsoS1200RemRecIt.qtdDiasAv = iQtdDiasAv
                                        Case Else
                                            oEsoS1200RemRecIt.qtdDiasAv = 0
                                    End Select
                                Else
                                    ' With no rubric rows, qtdDiasAv is 0, the agreement-code
                                    ' lookup below is skipped, and no item is saved for the
                                    ' header.
                                    oEsoS1200RemRecIt.qtdDiasAv = 0
                                End If

                                ' The agreement codes are cleared for every header, so codes
                                ' from the previous header do not remain. Up to ten codes
                                ' whose end date falls within this header's validity are
                                ' stored in ascending order. Further rows are read but not
                                ' stored.
                                With oEsoS1200RemRecIt
                                    .codConv0 = ""
                                    .codConv1 = ""
                                    .codConv2 = ""
                                    .codConv3 = ""
                                    .codConv4 = ""
                                    .codConv5 = ""
                                    .codConv6 = ""
                                    .codConv7 = ""
                                    .codConv8 = ""
                                    .codConv9 = ""
                                    If Not rsRubricas.EOF Then
                                        ' Agreement codes are read by person, with end dates from
                                        ' the header's start to its end of validity, both ends
                                        ' included.
                                        sSql = "SELECT * FROM RGL_HIST_CONV_INTERM"
                                        sSql = sSql & " WHERE hciCodPessoa = " & rsHeader.Fields("fihCodPessoa").Value
                                        sSql = sSql & " AND hciDataFinal >= " & CR77Lib.oLib.CR_FormatData(rsHeader.Fields("fihDtInicVigencia").Value, CR77LibLogin.HSIS.BDClasse)
                                        sSql = sSql & " AND hciDataFinal <= " & CR77Lib.oLib.CR_FormatData(rsHeader.Fields("fihDtFimVigencia").Value, CR77LibLogin.HSIS.BDClasse)
                                        sSql &= " ORDER BY hciCodConv ASC"
                                        rsConv = CR77LibLogin.HSIS.BDConexao.Execute(sSql, , 0)
                                        ' For codes A, B and C, codConv0 to codConv2 receive them
                                        ' in that order and codConv3 to codConv9 stay empty.
                                        If Not rsConv.EOF Then
                                            iIndConv = 0
                                            Do While Not rsConv.EOF
                                                If iIndConv = 0 Then
                                                    .codConv0 = rsConv.Fields("hciCodConv").Value
                                                ElseIf iIndConv = 1 Then
                                                    .codConv1 = rsConv.Fields("hciCodConv").Value
                                                ElseIf iIndConv = 2 Then
                                                    .codConv2 = rsConv.Fields("hciCodConv").Value
                                                ElseIf iIndConv = 3 Then
                                                    .codConv3 = rsConv.Fields("hciCodConv").Value
                                                ElseIf iIndConv = 4 Then
                                                    .codConv4 = rsConv.Fields("hciCodConv").Value
                                                ElseIf iIndConv = 5 Then
                                                    .codConv5 = rsConv.Fields("hciCodConv").Value
                                                ElseIf iIndConv = 6 Then
                                                    .codConv6 = rsConv.Fields("hciCodConv").Value
                                                ElseIf iIndConv = 7 Then
                                                    .codConv7 = rsConv.Fields("hciCodConv").Value
                                                ElseIf iIndConv = 8 Then
                                                    .codConv8 = rsConv.Fields("hciCodConv").Value
                                                ElseIf iIndConv = 9 Then
                                                    .codConv9 = rsConv.Fields("hciCodConv").Value
                                                End If
                                                rsConv.MoveNext()
                                                iIndConv = iIndConv + 1
                                            Loop
                                        End If
                                    End If
                                End With

                                ' Each rubric row becomes one item unless it is net pay, which
                                ' goes to the payment record instead.
                                Do While Not rsRubricas.EOF
                                    With oEsoS1200RemRecIt
                                        .DataGeracao = dtSistema
                                        .HoraGeracao = sHoraSistema
                                        .CodEmpresa = CR77LibLogin.HSIS.CodEmpresa
                                        .Competencia = iCompet
                                        .cpfTrab = rsCPF.Fields("pfiCPFNumeroDigito").Value
                                        ' All items of one header carry the same ideRecPgto, which
                                        ' ties them to that header's payment record.
                                        .ideRecPgto = sIdeRecPgto
                                        ' The establishment depends on the collection type:
                                        ' 11, 21, 22 and 23 give type 3 with grpCodCAEPF; 24
                                        ' gives type 2 with the branch CPF; 3 gives type 4
                                        ' with grpCodCEIRecolhCEI. Any other value, including
                                        ' a Null read as 0, gives type 1 with filCGCCompleto.
                                        Select Case Val(0 & rsHeader.Fields("grpESTipoRecolhimento").Value)
                                            Case 11, 21, 22, 23
                                                .ideEstabLotTpInsc = 3
                                                .ideEstabLotNrInsc = rsHeader.Fields("grpCodCAEPF").Value
                                            Case 24
                                                .ideEstabLotTpInsc = 2
                                                .ideEstabLotNrInsc = rsHeader.Fields("filCPFNumero").Value
                                            Case 3
                                                .ideEstabLotTpInsc = 4
                                                .ideEstabLotNrInsc = rsHeader.Fields("grpCodCEIRecolhCEI").Value
                                            Case Else
                                                .ideEstabLotTpInsc = 1
                                                .ideEstabLotNrInsc = rsHeader.Fields("filCGCCompleto").Value
                                        End Select
                                        If iOrigLotacTrib = 1 Then
                                            .ideEstabLotCodLotacao = rsHeader.Fields("fihCodLotacao").Value
                                        Else
                                            .ideEstabLotCodLotacao = rsHeader.Fields("fihCodGRPS").Value
                                        End If
                                        ' ideChaveLocal joins its parts without a separator,
                                        ' so type 1, number "123" and lotação "L1" give
                                        ' "1123L1".
                                        .ideChaveLocal = .ideEstabLotTpInsc & .ideEstabLotNrInsc & .ideEstabLotCodLotacao
                                        ' CodPessoa is read from the detail row, which the query
                                        ' matches to the header's person.
                                        .CodPessoa = rsRubricas.Fields("finCodPessoa").Value
                                        .matricula = rsHeader.Fields("fihNroMatrExterno").Value
                                        .codRubr = rsRubricas.Fields("finCodigoRubrica").Value
                                        .ideTabRubr = "HUMARUBR"
                                        ' With rubESRefDivCHDia = 1 the reference is divided
                                        ' by the daily hours, so 88 hours at 8 per day gives
                                        ' "11.00".
                                        If rsRubricas.Fields("rubESRefDivCHDia").Value = 1 Then
                                            dblValor = CR77Lib.oLib.CR_fFormataValor(rsRubricas.Fields("finValorReferencia").Value)
                                            ' Format6 rounds the quotient to two decimals before
                                            ' CR_fTrunca receives it, so 100 hours at 8 per day
                                            ' gives "12.50".
                                            dblValor = CR77Lib.oLib.CR_fTrunca(VB6Methods.Format6(dblValor / rsHeader.Fields("fihHorasDia").Value, "##0.00", 0, 0), 2)
                                        Else
                                            ' Without the division, the reference is rounded to
                                            ' two decimals by Format6 and then passed to
                                            ' CR_fTrunca.
                                            dblValor = CR77Lib.oLib.CR_fTrunca(VB6Methods.Format6(CR77Lib.oLib.CR_fFormataValor(rsRubricas.Fields("finValorReferencia").Value), "##0.00", 0, 0), 2)
                                        End If
                                        ' The reference fills exactly one of fatorRubr, vrUnit
                                        ' or qtdRubr. Of the other two, qtdRubr is 0 and the
                                        ' remaining one comes from the rubric.
                                        If rsRubricas.Fields("rubESAlimFator").Value = 1 Then
                                            .fatorRubr = dblValor
                                            .qtdRubr = 0
                                            ' Format6 rounds at the fourth decimal before
                                            ' CR_fTrunca receives the text with 2, so 1.23456
                                            ' becomes "1.2346".
                                            .vrUnit = CR77Lib.oLib.CR_fTrunca(VB6Methods.Format6(CR77Lib.oLib.CR_fFormataValor(rsRubricas.Fields("rubESVlUnit").Value), "##0.0000", 0, 0), 2)
                                        ElseIf rsRubricas.Fields("rubESAlimVlUnit").Value = 1 Then
                                            .vrUnit = dblValor
                                            .qtdRubr = 0
                                            .fatorRubr = CR77Lib.oLib.CR_fTrunca(VB6Methods.Format6(CR77Lib.oLib.CR_fFormataValor(rsRubricas.Fields("rubESFator").Value), "##0.0000", 0, 0), 2)
                                        Else
                                            .qtdRubr = dblValor
                                            .fatorRubr = CR77Lib.oLib.CR_fTrunca(VB6Methods.Format6(CR77Lib.oLib.CR_fFormataValor(rsRubricas.Fields("rubESFator").Value), "##0.0000", 0, 0), 2)
                                            .vrUnit = CR77Lib.oLib.CR_fTrunca(VB6Methods.Format6(CR77Lib.oLib.CR_fFormataValor(rsRubricas.Fields("rubESVlUnit").Value), "##0.0000", 0, 0), 2)
                                        End If
                                        ' vrRubr follows the same four-decimal Format6 step and
                                        ' CR_fTrunca call as the factor and unit value taken from
                                        ' the rubric.
                                        .vrRubr = CR77Lib.oLib.CR_fTrunca(VB6Methods.Format6(CR77Lib.oLib.CR_fFormataValor(rsRubricas.Fields("finValorMonetario").Value), "##0.0000", 0, 0), 2)
                                        ' indSimples comes from the header only when the tax
                                        ' classification is "03"; otherwise it is 0.
                                        If sClassTrib <> "03" Then
                                            .indSimples = 0
                                        Else
                                            .indSimples = 0 & rsHeader.Fields("fihESIndSimples").Value
                                        End If
                                        ' grauExp is sent only for categories starting with 1,
                                        ' 2 or 3, or equal to 731, 734 or 738. All other
                                        ' categories get 0.
                                        If VB.Left(rsHeader.Fields("fihESCodCateg").Value, 1) = "1" Or VB.Left(rsHeader.Fields("fihESCodCateg").Value, 1) = "2" Or VB.Left(rsHeader.Fields("fihESCodCateg").Value, 1) = "3" Or rsHeader.Fields("fihESCodCateg").Value = "731" Or rsHeader.Fields("fihESCodCateg").Value = "734" Or rsHeader.Fields("fihESCodCateg").Value = "738" Then
                                            ' Category 101 passes through its first digit, while
                                            ' 701 fails because it is not one of the three listed
                                            ' codes, so its grauExp is 0.
                                            .grauExp = 0 & rsHeader.Fields("fihESGrauExp").Value
                                        Else
                                            .grauExp = 0
                                        End If
                                        ' A LIQUIDO rubric is not saved as an item. Its amount
                                        ' becomes the payment record's vrRec instead.
                                        If UCase(rsRubricas.Fields("rubVinculacao").Value) = "LIQUIDO" Then
                                            ' In direct mode vrRec is assigned, not added to. If
                                            ' more than one LIQUIDO rubric passes the filter,
                                            ' the last one read is kept.
                                            oEsoS1200RemRec.vrRec = CR77Lib.oLib.CR_fTrunca(VB6Methods.Format6(CR77Lib.oLib.CR_fFormataValor(rsRubricas.Fields("finValorMonetario").Value), "##0.0000", 0, 0), 2)
                                        Else
                                            ' SalvaDireto(1) writes the item with the fields set
                                            ' in this pass plus the agreement codes and qtdDiasAv
                                            ' set before the loop.
                                            .SalvaDireto(1)
                                        End If
                                    End With
                                    rsRubricas.MoveNext()
                                Loop
                                With oEsoS1200RemRecIt
                                    ' SalvaDireto(9) runs once per header after the items,
                                    ' even when the rubric query returned no rows.
                                    .SalvaDireto(9)
                                End With
                                With oEsoS1200RemRec
                                    ' The payment record is saved after its items so that it
                                    ' carries the vrRec taken from them.
                                    If Not .BuscaChave() Then
                                        .Salva(1)
                                    End If
                                End With
                            Else
                                ' In allocation mode (parameter 650 = 2) the items come from
                                ' RATEIO_LOTAC, grouped by the distinct branch and lotação
                                ' pairs of this header. With no pairs, no items are written,
                                ' but the payment record is still saved below.
                                sSql = "SELECT DISTINCT  rtlNroFilial, rtlCodLotacao FROM RATEIO_LOTAC"
                                sSql = sSql & " WHERE rtlCodPessoa = " & rsHeader.Fields("fihCodPessoa").Value
                                sSql = sSql & " AND rtlCodEmpresa = '" & rsHeader.Fields("fihCodEmpresa").Value & "'"
                                ' Only allocation rows of the header's own branch are read.
                                sSql = sSql & " AND rtlNroFilial = " & rsHeader.Fields("fihNroFilial").Value
                                sSql = sSql & " AND rtlDataCompet = " & rsHeader.Fields("fihDataCompet").Value
                                sSql = sSql & " AND rtlTipoFolha = '" & rsHeader.Fields("fihTipoFolha").Value & "'"
                                sSql = sSql & " AND rtlTipoFolhaSecund = '" & rsHeader.Fields("fihTipoFolhaSecund").Value & "'"
                                sSql = sSql & " AND rtlDtInicVigencia = " & CR77Lib.oLib.CR_FormatData(rsHeader.Fields("fihDtInicVigencia").Value, CR77LibLogin.HSIS.BDClasse)
                                sSql = sSql & " AND rtlCaracFolha = " & rsHeader.Fields("fihCaracFolha").Value
                                rsRateio = CR77LibLogin.HSIS.BDConexao.Execute(sSql, , 0)
                                ' rsMapaGPS is looked up only for the first branch and lotação
                                ' pair. Every pair in the loop below takes its establishment
                                ' type and number from that one row.
                                If Not rsRateio.EOF Then
                                    sSql = "SELECT * FROM GPRS, FILIAL, GPS_MAPA"
                                    sSql = sSql & " WHERE GPS_MAPA.CodEmpresa = '" & rsHeader.Fields("fihCodEmpresa").Value & "'"
                                    sSql = sSql & " AND GPS_MAPA.NroFilial = " & rsRateio.Fields("rtlNroFilial").Value
                                    sSql = sSql & " AND GPS_MAPA.CodLotacao = '" & rsRateio.Fields("rtlCodLotacao").Value & "'"
                                    sSql &= " AND GPS_MAPA.CodEmpresa = GPRS.grpCodEmpresa"
                                    sSql &= " AND GPS_MAPA.CodGps = GPRS.grpCodGRPS"
                                    sSql &= " AND GPS_MAPA.CodEmpresa = FILIAL.filCodEmpresa"
                                    sSql &= " AND GPS_MAPA.NroFilial = FILIAL.filNroFilial"
                                    ' The map joins GPS_MAPA to GPRS by company and GPS code and
                                    ' to FILIAL by company and branch.
                                    rsMapaGPS = CR77LibLogin.HSIS.BDConexao.Execute(sSql, , 0)
                                    If rsMapaGPS.EOF Then
                                        ' The message names the company of the header and the
                                        ' branch and lotação of the first pair.
                                        VB6Methods.MsgBox6("Mapa de GPS inconsistente! Empresa/filial/lotação (" & rsHeader.Fields("fihCodEmpresa").Value & "/" & rsRateio.Fields("rtlNroFilial").Value & "/" & rsRateio.Fields("rtlCodLotacao").Value & ")", MsgBoxStyle.Critical, "Crítica")
                                        ' This Exit Do leaves the rsHeader loop, not the
                                        ' allocation loop. The rest of this CPF's headers are
                                        ' skipped, and so are the health-plan and agreement
                                        ' steps of this header. The payment record of this
                                        ' header is not saved, and work goes on with the next
                                        ' CPF.
                                        Exit Do
                                    End If
                                End If
                                ' For each pair, the rubrics of that branch and lotação are read
                                ' with the same nature, composition and amount filters as in
                                ' direct mode.
                                Do While Not rsRateio.EOF
                                    sSql = "SELECT * FROM RATEIO_LOTAC,RUBRICA"
                                    sSql = sSql & " WHERE rtlCodPessoa = " & rsHeader.Fields("fihCodPessoa").Value
                                    sSql = sSql & " AND rtlCodEmpresa = '" & rsHeader.Fields("fihCodEmpresa").Value & "'"
                                    sSql = sSql & " AND rtlNroFilial = " & rsRateio.Fields("rtlNroFilial").Value
                                    sSql = sSql & " AND rtlCodLotacao = '" & rsRateio.Fields("rtlCodLotacao").Value & "'"
                                    sSql = sSql & " AND rtlDataCompet = " & rsHeader.Fields("fihDataCompet").Value
                                    sSql = sSql & " AND rtlTipoFolha = '" & rsHeader.Fields("fihTipoFolha").Value & "'"
                                    sSql = sSql & " AND rtlTipoFolhaSecund = '" & rsHeader.Fields("fihTipoFolhaSecund").Value & "'"
                                    sSql = sSql & " AND rtlDtInicVigencia = " & CR77Lib.oLib.CR_FormatData(rsHeader.Fields("fihDtInicVigencia").Value, CR77LibLogin.HSIS.BDClasse)
                                    sSql = sSql & " AND rtlCaracFolha = " & rsHeader.Fields("fihCaracFolha").Value
                                    sSql &= " AND rtlCodigoRubrica = rubCodigoRubrica"
                                    sSql &= " AND (rubESNatRub Is Not Null or rubVinculacao = 'Liquido' or rubVinculacao = 'LIQUIDO')"
                                    sSql &= " AND (rubESNatRub <> 0 or rubVinculacao = 'Liquido' or rubVinculacao = 'LIQUIDO')"
                                    sSql &= " AND (rubESCompEvento = 1  or rubVinculacao = 'Liquido' or rubVinculacao = 'LIQUIDO')"
                                    sSql &= " AND (rtlValorMonetario > 0 or (rtlValorMonetario =0 and (rubESNatRub = 9950  or rubESNatRub = 9951)))"
                                    rsRubricas = CR77LibLogin.HSIS.BDConexao.Execute(sSql, , 0)
                                    If Not rsRubricas.EOF Then
                                        ' There is no Case Else here, so for collection types
                                        ' other than 8 and 9, qtdDiasAv keeps the value left on
                                        ' the object by an earlier pair, header or CPF.
                                        Select Case Val(0 & rsHeader.Fields("grpESTipoRecolhimento").Value)
                                            Case 8, 9
                                                ' The days of notice are read for this branch and
                                                ' lotação pair only.
                                                fBuscaRubEspRateio(CInt(rsHeader.Fields("fihCodPessoa").Value), CInt(txeCompetFiltro.ClipText), CStr(rsHeader.Fields("fihCodEmpresa").Value), CShort(rsRateio.Fields("rtlNroFilial").Value), CStr(rsRateio.Fields("rtlCodLotacao").Value), idRubDiasTrabAv, 0, iQtdDiasAv)
                                                oEsoS1200RemRecIt.qtdDiasAv = iQtdDiasAv
                                        End Select
                                    Else
                                        oEsoS1200RemRecIt.qtdDiasAv = 0
                                    End If

                                    With oEsoS1200RemRecIt
                                        ' The agreement codes are cleared and read again for each
                                        ' pair, with a query that depends only on the header.
                                        .codConv0 = ""
                                        .codConv1 = ""
                                        .codConv2 = ""
                                        .codConv3 = ""
                                        .codConv4 = ""
                                        .codConv5 = ""
                                        .codConv6 = ""
                                        .codConv7 = ""
                                        .codConv8 = ""
                                        .codConv9 = ""
                                        If Not rsRubricas.EOF Then
                                            sSql = "SELECT * FROM RGL_HIST_CONV_INTERM"
                                            sSql = sSql & " WHERE hciCodPessoa = " & rsHeader.Fields("fihCodPessoa").Value
                                            sSql = sSql & " AND hciDataFinal >= " & CR77Lib.oLib.CR_FormatData(rsHeader.Fields("fihDtInicVigencia").Value, CR77LibLogin.HSIS.BDClasse)
                                            sSql = sSql & " AND hciDataFinal <= " & CR77Lib.oLib.CR_FormatData(rsHeader.Fields("fihDtFimVigencia").Value, CR77LibLogin.HSIS.BDClasse)
                                            sSql &= " ORDER BY hciCodConv ASC"
                                            rsConv = CR77LibLogin.HSIS.BDConexao.Execute(sSql, , 0)
                                            If Not rsConv.EOF Then
                                                iIndConv = 0
                                                Do While Not rsConv.EOF
                                                    If iIndConv = 0 Then
                                                        .codConv0 = rsConv.Fields("hciCodConv").Value
                                                    ElseIf iIndConv = 1 Then
                                                        .codConv1 = rsConv.Fields("hciCodConv").Value
                                                    ElseIf iIndConv = 2 Then
                                                        .codConv2 = rsConv.Fields("hciCodConv").Value
                                                    ElseIf iIndConv = 3 Then
                                                        .codConv3 = rsConv.Fields("hciCodConv").Value
                                                    ElseIf iIndConv = 4 Then
                                                        .codConv4 = rsConv.Fields("hciCodConv").Value
                                                    ElseIf iIndConv = 5 Then
                                                        .codConv5 = rsConv.Fields("hciCodConv").Value
                                                    ElseIf iIndConv = 6 Then
                                                        .codConv6 = rsConv.Fields("hciCodConv").Value
                                                    ElseIf iIndConv = 7 Then
                                                        .codConv7 = rsConv.Fields("hciCodConv").Value
                                                    ElseIf iIndConv = 8 Then
                                                        .codConv8 = rsConv.Fields("hciCodConv").Value
                                                    ElseIf iIndConv = 9 Then
                                                        .codConv9 = rsConv.Fields("hciCodConv").Value
                                                    End If
                                                    rsConv.MoveNext()
                                                    iIndConv = iIndConv + 1
                                                Loop
                                            End If
                                        End If
                                    End With

                                    Do While Not rsRubricas.EOF
                                        With oEsoS1200RemRecIt
                                            .DataGeracao = dtSistema
                                            .HoraGeracao = sHoraSistema
                                            .CodEmpresa = CR77LibLogin.HSIS.CodEmpresa
                                            .Competencia = iCompet
                                            .cpfTrab = rsCPF.Fields("pfiCPFNumeroDigito").Value
                                            .ideRecPgto = sIdeRecPgto
                                            ' The collection type here comes from the GPS-map row,
                                            ' while the days-of-notice choice above reads it from
                                            ' the header.
                                            Select Case Val(0 & rsMapaGPS.Fields("grpESTipoRecolhimento").Value)
                                                Case 11, 21, 22, 23
                                                    .ideEstabLotTpInsc = 3
                                                    .ideEstabLotNrInsc = rsMapaGPS.Fields("grpCodCAEPF").Value
                                                Case 24
                                                    .ideEstabLotTpInsc = 2
                                                    .ideEstabLotNrInsc = rsMapaGPS.Fields("filCPFNumero").Value
                                                Case 3
                                                    .ideEstabLotTpInsc = 4
                                                    .ideEstabLotNrInsc = rsMapaGPS.Fields("grpCodCEIRecolhCEI").Value
                                                Case Else
                                                    .ideEstabLotTpInsc = 1
                                                    .ideEstabLotNrInsc = rsMapaGPS.Fields("filCGCCompleto").Value
                                            End Select
                                            ' The lotação comes from the allocation row, so
                                            ' global parameter 2 does not apply here.
                                            .ideEstabLotCodLotacao = rsRubricas.Fields("rtlCodLotacao").Value
                                            .ideChaveLocal = .ideEstabLotTpInsc & .ideEstabLotNrInsc & .ideEstabLotCodLotacao
                                            ' CodPessoa and the rubric code come from the
                                            ' allocation row, while matricula comes from the
                                            ' header.
                                            .CodPessoa = rsRubricas.Fields("rtlCodPessoa").Value
                                            .matricula = rsHeader.Fields("fihNroMatrExterno").Value
                                            .codRubr = rsRubricas.Fields("rtlCodigoRubrica").Value
                                            .ideTabRubr = "HUMARUBR"
                                            If rsRubricas.Fields("rubESRefDivCHDia").Value = 1 Then
                                                dblValor = CR77Lib.oLib.CR_fFormataValor(rsRubricas.Fields("rtlValorReferencia").Value)
                                                dblValor = CR77Lib.oLib.CR_fTrunca(VB6Methods.Format6(dblValor / rsHeader.Fields("fihHorasDia").Value, "##0.00", 0, 0), 2)
                                            Else
                                                dblValor = CR77Lib.oLib.CR_fTrunca(VB6Methods.Format6(CR77Lib.oLib.CR_fFormataValor(rsRubricas.Fields("rtlValorReferencia").Value), "##0.00", 0, 0), 2)
                                            End If
                                            If rsRubricas.Fields("rubESAlimFator").Value = 1 Then
                                                .fatorRubr = dblValor
                                                .qtdRubr = 0
                                                .vrUnit = CR77Lib.oLib.CR_fTrunca(VB6Methods.Format6(CR77Lib.oLib.CR_fFormataValor(rsRubricas.Fields("rubESVlUnit").Value), "##0.0000", 0, 0), 2)
                                            ElseIf rsRubricas.Fields("rubESAlimVlUnit").Value = 1 Then
                                                .vrUnit = dblValor
                                                .qtdRubr = 0
                                                .fatorRubr = CR77Lib.oLib.CR_fTrunca(VB6Methods.Format6(CR77Lib.oLib.CR_fFormataValor(rsRubricas.Fields("rubESFator").Value), "##0.0000", 0, 0), 2)
                                            Else
                                                .qtdRubr = dblValor
                                                .fatorRubr = CR77Lib.oLib.CR_fTrunca(VB6Methods.Format6(CR77Lib.oLib.CR_fFormataValor(rsRubricas.Fields("rubESFator").Value), "##0.0000", 0, 0), 2)
                                                .vrUnit = CR77Lib.oLib.CR_fTrunca(VB6Methods.Format6(CR77Lib.oLib.CR_fFormataValor(rsRubricas.Fields("rubESVlUnit").Value), "##0.0000", 0, 0), 2)
                                            End If
                                            ' indSimples and grauExp are not assigned in
                                            ' allocation mode, so each item carries whatever
                                            ' values those fields last held on the object.
                                            .vrRubr = CR77Lib.oLib.CR_fTrunca(VB6Methods.Format6(CR77Lib.oLib.CR_fFormataValor(rsRubricas.Fields("rtlValorMonetario").Value), "##0.0000", 0, 0), 2)
                                            If UCase(rsRubricas.Fields("rubVinculacao").Value) = "LIQUIDO" Then
                                                ' In allocation mode the net-pay amounts of all
                                                ' pairs are added together, so vrRec totals the
                                                ' LIQUIDO rubric over every lotação. It starts from
                                                ' the zero set for each header.
                                                oEsoS1200RemRec.vrRec += CR77Lib.oLib.CR_fTrunca(VB6Methods.Format6(CR77Lib.oLib.CR_fFormataValor(rsRubricas.Fields("rtlValorMonetario").Value), "##0.0000", 0, 0), 2)
                                            Else
                                                .SalvaDireto(1)
                                            End If
                                        End With
                                        rsRubricas.MoveNext()
                                    Loop
                                    ' The next pair runs its own rubric query, which replaces
                                    ' rsRubricas.
                                    rsRateio.MoveNext()
                                Loop
                                ' SalvaDireto(9) runs once after all pairs. In the
                                ' prior-period allocation branch it runs once per pair
                                ' instead.
                                With oEsoS1200RemRecIt
                                    .SalvaDireto(9)
                                End With
                                With oEsoS1200RemRec
                                    ' The payment record is saved only after every pair has been
                                    ' read, so its vrRec includes the net pay of all of them.
                                    If Not .BuscaChave() Then
                                        .Salva(1)
                                    End If
                                End With
                            End If

                            ' Health plan: distinct operator and supplier pairs that have an
                            ' amount or co-participation in this header. EMPRESA_DESCRITOR
                            ' maps the company to the providers' company.
                            sSql = "SELECT DISTINCT prsCGCCompleto, finCodFornecedor"
                            sSql &= " FROM FICHAFINANC_DETALHE_BENEF, PRESTADOR_BENEFICIO, "
                            sSql &= " FICHAFINANC_HEADER, EMPRESA_DESCRITOR"
                            sSql = sSql & " WHERE finCodPessoa = " & rsHeader.Fields("fihCodPessoa").Value
                            sSql = sSql & " AND finDataCompet =  " & rsHeader.Fields("fihDataCompet").Value
                            sSql = sSql & " AND finTipoFolha = '" & rsHeader.Fields("fihTipoFolha").Value & "'"
                            sSql = sSql & " AND finTipoFolhaSecund = '" & rsHeader.Fields("fihTipoFolhaSecund").Value & "'"
                            sSql = sSql & " AND finDtInicVigencia = " & CR77Lib.oLib.CR_FormatData(rsHeader.Fields("fihDtInicVigencia").Value, CR77LibLogin.HSIS.BDClasse)
                            sSql = sSql & " AND finCaracFolha = " & rsHeader.Fields("fihCaracFolha").Value
                            sSql &= " AND fihCodPessoa = finCodPessoa"
                            sSql &= " AND fihDataCompet = finDataCompet"
                            sSql &= " AND fihTipoFolha = finTipoFolha"
                            sSql &= " AND fihTipoFolhaSecund = finTipoFolhaSecund"
                            sSql &= " AND fihDtInicVigencia = finDtInicVigencia"
                            sSql &= " AND fihCaracFolha = finCaracFolha"
                            sSql &= " AND fihCodEmpresa = dcrCodEmpresa"
                            sSql &= " AND finCodFornecedor = prsCodPrestador"
                            sSql &= " AND prsCodEmpresa = dcrCodEmpPrest"
                            sSql &= " AND (finValorMonetario > 0 OR finVlrCoParticipacao > 0)"
                            sSql &= " ORDER BY prsCGCCompleto, finCodFornecedor ASC"
                            rsPrestador = CR77LibLogin.HSIS.BDConexao.Execute(sSql, , 0)
                            ' Each operator and supplier pair gives one operator record and, below
                            ' it, its dependant records.
                            Do While Not rsPrestador.EOF
                                sSql = "SELECT prsCGCCompleto, prsRegistroANS,finNroDependente,"
                                sSql &= " Sum(finValorMonetario) as ValorMonetario, Sum(finVlrCoparticipacao) as VlrCoparticipacao"
                                sSql &= " FROM FICHAFINANC_DETALHE_BENEF, PRESTADOR_BENEFICIO, "
                                sSql &= " FICHAFINANC_HEADER, EMPRESA_DESCRITOR"
                                sSql = sSql & " WHERE finCodPessoa = " & rsHeader.Fields("fihCodPessoa").Value
                                sSql = sSql & " AND finDataCompet =  " & rsHeader.Fields("fihDataCompet").Value
                                sSql = sSql & " AND finTipoFolha = '" & rsHeader.Fields("fihTipoFolha").Value & "'"
                                sSql = sSql & " AND finTipoFolhaSecund = '" & rsHeader.Fields("fihTipoFolhaSecund").Value & "'"
                                sSql = sSql & " AND finDtInicVigencia = " & CR77Lib.oLib.CR_FormatData(rsHeader.Fields("fihDtInicVigencia").Value, CR77LibLogin.HSIS.BDClasse)
                                sSql = sSql & " AND finCaracFolha = " & rsHeader.Fields("fihCaracFolha").Value
                                sSql &= " AND fihCodPessoa = finCodPessoa"
                                sSql &= " AND fihDataCompet = finDataCompet"
                                sSql &= " AND fihTipoFolha = finTipoFolha"
                                sSql &= " AND fihTipoFolhaSecund = finTipoFolhaSecund"
                                sSql &= " AND fihDtInicVigencia = finDtInicVigencia"
                                sSql &= " AND fihCaracFolha = finCaracFolha"
                                sSql &= " AND fihCodEmpresa = dcrCodEmpresa"
                                sSql &= " AND finCodFornecedor = prsCodPrestador"
                                sSql &= " AND prsCodEmpresa = dcrCodEmpPrest"
                                sSql &= " AND (finValorMonetario > 0 OR finVlrCoParticipacao > 0)"
                                ' The outer filter is repeated and narrowed to one CNPJ and one
                                ' supplier; here the supplier code is quoted.
                                sSql = sSql & " AND prsCGCCompleto = '" & rsPrestador.Fields("prsCGCCompleto").Value & "'"
                                sSql = sSql & " AND finCodFornecedor = '" & rsPrestador.Fields("finCodFornecedor").Value & "'"
                                ' Sums are grouped per registry and dependant number.
                                ' Ascending order puts dependant 0, the holder, first within a
                                ' registry.
                                sSql &= " GROUP BY prsCGCCompleto, prsRegistroANS, finNroDependente"
                                sSql &= " ORDER BY prsCGCCompleto, prsRegistroANS, finNroDependente ASC"
                                rsPlanoSaude = CR77LibLogin.HSIS.BDConexao.Execute(sSql, , 0)
                                If Not rsPlanoSaude.EOF Then
                                    ' The operator record is written once per pair, from the first
                                    ' grouped row of rsPlanoSaude.
                                    With oEsoS1200RemRecPlSauOp
                                        .DataGeracao = dtSistema
                                        .HoraGeracao = sHoraSistema
                                        .CodEmpresa = CR77LibLogin.HSIS.CodEmpresa
                                        .Competencia = iCompet
                                        .cpfTrab = rsCPF.Fields("pfiCPFNumeroDigito").Value
                                        .ideRecPgto = sIdeRecPgto
                                        ' The collection-type mapping is the same as for the items
                                        ' and is read from the header.
                                        Select Case Val(0 & rsHeader.Fields("grpESTipoRecolhimento").Value)
                                            Case 11, 21, 22, 23
                                                .ideEstabLotTpInsc = 3
                                                .ideEstabLotNrInsc = rsHeader.Fields("grpCodCAEPF").Value
                                            Case 24
                                                .ideEstabLotTpInsc = 2
                                                .ideEstabLotNrInsc = rsHeader.Fields("filCPFNumero").Value
                                            Case 3
                                                .ideEstabLotTpInsc = 4
                                                .ideEstabLotNrInsc = rsHeader.Fields("grpCodCEIRecolhCEI").Value
                                            Case Else
                                                .ideEstabLotTpInsc = 1
                                                .ideEstabLotNrInsc = rsHeader.Fields("filCGCCompleto").Value
                                        End Select
                                        If iOrigLotacTrib = 1 Then
                                            .ideEstabLotCodLotacao = rsHeader.Fields("fihCodLotacao").Value
                                        Else
                                            .ideEstabLotCodLotacao = rsHeader.Fields("fihCodGRPS").Value
                                        End If
                                        .ideChaveLocal = .ideEstabLotTpInsc & .ideEstabLotNrInsc & .ideEstabLotCodLotacao
                                        .CodPessoa = rsHeader.Fields("fihCodPessoa").Value
                                        .matricula = rsHeader.Fields("fihNroMatrExterno").Value
                                        ' cnpjOper and regANS are taken from the first grouped row
                                        ' of the pair.
                                        .cnpjOper = "" & rsPlanoSaude.Fields("prsCGCCompleto").Value
                                        .regANS = "" & rsPlanoSaude.Fields("prsRegistroANS").Value
                                        ' The holder's amount is the sum of both columns, so
                                        ' 300.00 + 45.50 gives 345.50. When the first row is a
                                        ' dependant, vrPgTit is 0 and that row is not skipped,
                                        ' so the dependant loop handles it.
                                        If rsPlanoSaude.Fields("finNroDependente").Value = 0 Then
                                            .vrPgTit = CR77Lib.oLib.CR_fTrunca(VB6Methods.Format6(CDbl(CR77Lib.oLib.CR_fFormataValor(rsPlanoSaude.Fields("ValorMonetario").Value)) + CDbl(CR77Lib.oLib.CR_fFormataValor(rsPlanoSaude.Fields("VlrCoParticipacao").Value)), "##0.0000", 0, 0), 2)
                                        Else
                                            .vrPgTit = 0
                                        End If
                                        If Not .BuscaChave() Then
                                            .Salva(1)
                                        End If
                                    End With
                                    If rsPlanoSaude.Fields("finNroDependente").Value = 0 Then
                                        rsPlanoSaude.MoveNext()
                                    End If
                                    Do While Not rsPlanoSaude.EOF
                                        With oDep
                                            ' The dependant is looked up by the header's person
                                            ' and the dependant number of the grouped row.
                                            .CodPessoa = rsHeader.Fields("fihCodPessoa").Value
                                            .NroDepend = rsPlanoSaude.Fields("finNroDependente").Value
                                            .TotalSet = False
                                            .MontaSet()
                                        End With
                                        ' A dependant is saved only when it has an eSocial
                                        ' dependant type other than "" or "00" and
                                        ' ESPlanPrivSaude is 0.
                                        If oDep.ESTpDepESocial <> "" And oDep.ESTpDepESocial <> "00" And oDep.ESPlanPrivSaude = 0 Then
                                            With oEsoS1200RemRecPlSauOpDep
                                                .DataGeracao = dtSistema
                                                .HoraGeracao = sHoraSistema
                                                .CodEmpresa = CR77LibLogin.HSIS.CodEmpresa
                                                .Competencia = iCompet
                                                .cpfTrab = rsCPF.Fields("pfiCPFNumeroDigito").Value
                                                .ideRecPgto = sIdeRecPgto
                                                Select Case Val(0 & rsHeader.Fields("grpESTipoRecolhimento").Value)
                                                    Case 11, 21, 22, 23
                                                        .ideEstabLotTpInsc = 3
                                                        .ideEstabLotNrInsc = rsHeader.Fields("grpCodCAEPF").Value
                                                    Case 24
                                                        .ideEstabLotTpInsc = 2
                                                        .ideEstabLotNrInsc = rsHeader.Fields("filCPFNumero").Value
                                                    Case 3
                                                        .ideEstabLotTpInsc = 4
                                                        .ideEstabLotNrInsc = rsHeader.Fields("grpCodCEIRecolhCEI").Value
                                                    Case Else
                                                        .ideEstabLotTpInsc = 1
                                                        .ideEstabLotNrInsc = rsHeader.Fields("filCGCCompleto").Value
                                                End Select
                                                If iOrigLotacTrib = 1 Then
                                                    .ideEstabLotCodLotacao = rsHeader.Fields("fihCodLotacao").Value
                                                Else
                                                    .ideEstabLotCodLotacao = rsHeader.Fields("fihCodGRPS").Value
                                                End If
                                                .ideChaveLocal = .ideEstabLotTpInsc & .ideEstabLotNrInsc & .ideEstabLotCodLotacao
                                                .CodPessoa = rsHeader.Fields("fihCodPessoa").Value
                                                .matricula = rsHeader.Fields("fihNroMatrExterno").Value
                                                .cnpjOper = "" & rsPlanoSaude.Fields("prsCGCCompleto").Value
                                                ' NroSeq carries the dependant number of the grouped
                                                ' row.
                                                .NroSeq = rsPlanoSaude.Fields("finNroDependente").Value
                                                .dtNasctoDep = oDep.DataNascDep
                                                .cpfDep = oDep.CPFNumeroDigito
                                                .tpDep = oDep.ESTpDepESocial
                                                ' The name goes through ESO_Valida_Texto with size
                                                ' 60; birth date, CPF and type are copied as loaded
                                                ' by oDep.
                                                .nmDep = CR77Lib.ESO_Valida_Texto(VB6SpecialMethods.ByVal6(oDep.NomeDepend), 60)
                                                ' The dependant's amount is summed like the
                                                ' holder's, so 120.00 with no co-participation gives
                                                ' 120.00.
                                                .vlrPgDep = CR77Lib.oLib.CR_fTrunca(VB6Methods.Format6(CDbl(CR77Lib.oLib.CR_fFormataValor(rsPlanoSaude.Fields("ValorMonetario").Value)) + CDbl(CR77Lib.oLib.CR_fFormataValor(rsPlanoSaude.Fields("VlrCoParticipacao").Value)), "##0.0000", 0, 0), 2)
                                                If Not .BuscaChave() Then
                                                    .Salva(1)
                                                End If
                                            End With
                                        End If
                                        rsPlanoSaude.MoveNext()
                                    Loop
                                End If
                                ' The next operator and supplier pair is read only after all its
                                ' dependants.
                                rsPrestador.MoveNext()
                            Loop

                            ' Agreement differences: this finds the distinct agreements whose
                            ' headers point back to this header through PARAMCALC.
                            sCmdSelect = "SELECT DISTINCT fihESDtAcordo, fihESTpAcordo, fihESDtEfAcConv, fihESDscAcConv, "
                            sCmdSelect &= " fihTipoFolha, fihTipoFolhaSecund, fihDiaInicVigenciaOrig "
                            ' PARAMCALC joins each candidate header by company, competence, sheet,
                            ' start of validity and characteristic.
                            sCmdFromAux = ", PARAMCALC"
                            sCmdWhereAux = " AND fihCodEmpresa= pclCodEmpresa"
                            sCmdWhereAux &= " AND fihDataCompet= pclDataCompetencia"
                            sCmdWhereAux &= " AND fihTipoFolhaSecund=pclCodFolha"
                            sCmdWhereAux &= " AND fihDtInicVigencia=pclDtInicVigencia"
                            sCmdWhereAux &= " AND fihCaracFolha=pclCaracFolha"
                            ' sCmdAnd is rebuilt without the "fihCodPessoa IN" list used by the
                            ' header query; sCmdAndAux fixes the person instead.
                            sCmdAnd = " AND fihCodEmpresa = filCodEmpresa And mteNroFilial = filNroFilial"
                            sCmdAnd &= " AND fihCodEmpresa = grpCodEmpresa And fihCodGRPS = grpCodGRPS"
                            sCmdAnd &= " AND tppCodTipoPessoa=fihTipoPessoa"
                            sCmdAndAux = ""
                            ' sCmdAndAux is filled from the current header: its person, then the
                            ' "Cons" columns of PARAMCALC matched to its competence, sheet, start
                            ' and characteristic.
                            sCmdAndAux = sCmdAndAux & " AND fihCodPessoa = " & rsHeader.Fields("fihCodPessoa").Value
                            sCmdAndAux = sCmdAndAux & " AND pclESDataCompetenciaCons = " & rsHeader.Fields("fihDataCompet").Value
                            sCmdAndAux = sCmdAndAux & " AND pclESCodFolhaCons = '" & rsHeader.Fields("fihTipoFolhaSecund").Value & "'"
                            sCmdAndAux = sCmdAndAux & " AND pclESInicVigenciaCons = " & CR77Lib.oLib.CR_FormatData(rsHeader.Fields("fihDtInicVigencia").Value, CR77LibLogin.HSIS.BDClasse)
                            sCmdAndAux = sCmdAndAux & " AND pclESCaracFolhaCons = " & rsHeader.Fields("fihCaracFolha").Value
                            ' Ordering by every selected column walks the agreements by date, then
                            ' by type.
                            sCmdOrder = " ORDER BY fihESDtAcordo, fihESTpAcordo, fihESDtEfAcConv, fihESDscAcConv, fihTipoFolha, fihTipoFolhaSecund, "
                            sCmdOrder &= " fihDiaInicVigenciaOrig ASC"
                            ' sCmdFrom and sCmdWhere are the ones built for the header query
                            ' and the main filters. These rows must therefore also match the
                            ' typed competence, the selected sheets and the list filters.
                            ' PARAMCALC links them to this header through its "Cons" columns.
                            rsAcordo = CR77LibLogin.HSIS.BDConexao.Execute(sCmdSelect & sCmdFrom & sCmdFromAux & sCmdWhere & sCmdWhereAux & sCmdAnd & sCmdAndAux & sCmdOrder, , 0)
                            Do While Not rsAcordo.EOF
                                ' Both the day of original validity and the agreement date are
                                ' required. Rows missing either are passed over.
                                If Not VB6VariantMethods.IsNull6(rsAcordo.Fields("fihDiaInicVigenciaOrig").Value) And Not VB6VariantMethods.IsNull6(rsAcordo.Fields("fihESDtAcordo").Value) Then
                                    ' For one agreement, the distinct original competences and
                                    ' original validity starts are listed in ascending order.
                                    sCmdSelect = "SELECT DISTINCT fihDataCompetOrig, fihDtInicVigenciaOrig"
                                    sCmdAnd = " AND fihCodEmpresa = filCodEmpresa And mteNroFilial = filNroFilial"
                                    sCmdAnd &= " AND fihCodEmpresa = grpCodEmpresa And fihCodGRPS = grpCodGRPS"
                                    sCmdAnd &= " AND tppCodTipoPessoa=fihTipoPessoa"
                                    sCmdAnd = sCmdAnd & " AND fihESDtAcordo = " & CR77Lib.oLib.CR_FormatData(rsAcordo.Fields("fihESDtAcordo").Value, CR77LibLogin.HSIS.BDClasse)
                                    ' The agreement type goes in unquoted, while the two sheet
                                    ' codes are quoted.
                                    sCmdAnd = sCmdAnd & " AND fihESTpAcordo = " & rsAcordo.Fields("fihESTpAcordo").Value
                                    sCmdAnd = sCmdAnd & " AND fihTipoFolha = '" & rsAcordo.Fields("fihTipoFolha").Value & "'"
                                    sCmdAnd = sCmdAnd & " AND fihTipoFolhaSecund = '" & rsAcordo.Fields("fihTipoFolhaSecund").Value & "'"
                                    sCmdAnd = sCmdAnd & " AND fihDiaInicVigenciaOrig =  " & rsAcordo.Fields("fihDiaInicVigenciaOrig").Value
                                    ' sCmdFrom, sCmdFromAux, sCmdWhere, sCmdWhereAux and
                                    ' sCmdAndAux stay as they were for rsAcordo; only the select,
                                    ' the agreement conditions and the order change.
                                    sCmdOrder = " ORDER BY fihDataCompetOrig ASC,  fihDtInicVigenciaOrig ASC"
                                    rsCompetOrig = CR77LibLogin.HSIS.BDConexao.Execute(sCmdSelect & sCmdFrom & sCmdFromAux & sCmdWhere & sCmdWhereAux & sCmdAnd & sCmdAndAux & sCmdOrder, , 0)
                                    ' An agreement with no original competence skips the whole
                                    ' CPF, including its later headers.
                                    If rsCompetOrig.EOF Then
                                        GoTo L_ProximoCPF
                                    End If
                                    Do While Not rsCompetOrig.EOF
                                        ' The original-period query selects the same table columns
                                        ' as the header query, narrowed to this agreement and this
                                        ' original competence.
                                        sCmdSelect = "SELECT MATRICULA_EXTERNA.*, FICHAFINANC_HEADER.*, TIPOFOLHA.*, GPRS.*, TIPO_PESSOA.*, FILIAL.*"
                                        sCmdAnd = " AND fihCodEmpresa = filCodEmpresa And mteNroFilial = filNroFilial"
                                        ' Here GPRS joins through fihCodGPSOrig, the original
                                        ' collection code, not fihCodGRPS.
                                        sCmdAnd &= " AND fihCodEmpresa = grpCodEmpresa And fihCodGPSOrig = grpCodGRPS"
                                        sCmdAnd &= " AND tppCodTipoPessoa=fihTipoPessoa"
                                        sCmdAnd = sCmdAnd & " AND fihESDtAcordo = " & CR77Lib.oLib.CR_FormatData(rsAcordo.Fields("fihESDtAcordo").Value, CR77LibLogin.HSIS.BDClasse)
                                        sCmdAnd = sCmdAnd & " AND fihESTpAcordo = " & rsAcordo.Fields("fihESTpAcordo").Value
                                        sCmdAnd = sCmdAnd & " AND fihTipoFolha = '" & rsAcordo.Fields("fihTipoFolha").Value & "'"
                                        sCmdAnd = sCmdAnd & " AND fihTipoFolhaSecund = '" & rsAcordo.Fields("fihTipoFolhaSecund").Value & "'"
                                        sCmdAnd = sCmdAnd & " AND fihDiaInicVigenciaOrig =  " & rsAcordo.Fields("fihDiaInicVigenciaOrig").Value
                                        ' The original competence goes in unquoted, and the
                                        ' original start goes in through CR_FormatData.
                                        sCmdAnd = sCmdAnd & " AND fihDataCompetOrig = " & rsCompetOrig.Fields("fihDataCompetOrig").Value
                                        sCmdAnd = sCmdAnd & " AND fihDtInicVigenciaOrig = " & CR77Lib.oLib.CR_FormatData(rsCompetOrig.Fields("fihDtInicVigenciaOrig").Value, CR77LibLogin.HSIS.BDClasse)
                                        sCmdOrder = " ORDER BY pfiCPFNumeroDigito ASC, fihCodPessoa ASC, fihDtInicVigenciaOrig ASC"
                                        rsHeaderOrig = CR77LibLogin.HSIS.BDConexao.Execute(sCmdSelect & sCmdFrom & sCmdFromAux & sCmdWhere & sCmdWhereAux & sCmdAnd & sCmdAndAux & sCmdOrder, , 0)
                                        ' Each original-period header gives one period record and
                                        ' its items.
                                        Do While Not rsHeaderOrig.EOF
                                            With oEsoS1200RemRecPAnt
                                                .DataGeracao = dtSistema
                                                .HoraGeracao = sHoraSistema
                                                .CodEmpresa = CR77LibLogin.HSIS.CodEmpresa
                                                .Competencia = iCompet
                                                .cpfTrab = rsCPF.Fields("pfiCPFNumeroDigito").Value
                                                ' dtAcConv and DtEfAcConv take the text of the
                                                ' agreement fields, or "" when the field is Null.
                                                .dtAcConv = "" & rsAcordo.Fields("fihESDtAcordo").Value
                                                .compAcConv = "" & rsHeaderOrig.Fields("fihEScompacconv").Value
                                                ' Agreement types 1 to 6 map to "A" to "F", and any
                                                ' other value maps to a single space.
                                                Select Case rsAcordo.Fields("fihESTpAcordo").Value
                                                    Case 1
                                                        .tpAcConv = "A"
                                                    Case 2
                                                        .tpAcConv = "B"
                                                    Case 3
                                                        .tpAcConv = "C"
                                                    Case 4
                                                        .tpAcConv = "D"
                                                    Case 5
                                                        .tpAcConv = "E"
                                                    Case 6
                                                        .tpAcConv = "F"
                                                    Case Else
                                                        .tpAcConv = " "
                                                End Select
                                                .DtEfAcConv = "" & rsAcordo.Fields("fihESDtEfAcConv").Value
                                                ' The description goes through ESO_Valida_Texto with
                                                ' size 255, after a Null has become "".
                                                .dsc = CR77Lib.ESO_Valida_Texto("" & rsAcordo.Fields("fihESDscAcConv").Value, 255)
                                                ' remunSuc is "S" only when the flag is present and
                                                ' nonzero.
                                                .remunSuc = If(VB6VariantMethods.IsNull6(rsHeaderOrig.Fields("fihESremunSuc").Value), "N", If(rsHeaderOrig.Fields("fihESremunSuc").Value = 0, "N", "S"))
                                                .ideRecPgto = sIdeRecPgto
                                                ' vrRec is set to 0 and is not changed before the
                                                ' period record is saved.
                                                .vrRec = 0
                                                ' ideChavePeriodo joins the agreement date, the type
                                                ' letter and ideRecPgto. The prior-period items copy
                                                ' it to link back to this record.
                                                .ideChavePeriodo = .dtAcConv & .tpAcConv & .ideRecPgto
                                                .CodPessoa = rsHeaderOrig.Fields("fihCodPessoa").Value
                                                .matricula = rsHeaderOrig.Fields("fihNroMatrExterno").Value
                                                ' The matrícula rule is the same as for the payment
                                                ' record, read from the original-period header.
                                                If iTipoMatricula = 1 Then
                                                    .MatrESocial = rsHeaderOrig.Fields("fihNroMatrExterno").Value
                                                ElseIf iTipoMatricula = 2 Then
                                                    .MatrESocial = rsHeaderOrig.Fields("fihNroRegistro").Value
                                                ElseIf iTipoMatricula = 3 Then
                                                    .MatrESocial = rsHeaderOrig.Fields("fihCodEmpresa").Value & VB6Methods.Format6(rsHeaderOrig.Fields("fihCodPessoa").Value, "000000000000", 0, 0)
                                                Else
                                                    .MatrESocial = CR77Lib.oModObj.CR_f77GetMatrESocial(rsHeaderOrig.Fields("fihCodPessoa"))
                                                    If oTpPess.ESTipoVinculo <> 1 Then
                                                        If CR77Lib.I_TpMatrESocial = 1 Then
                                                            .MatrESocial = 0
                                                        Else
                                                            .MatrESocial = ""
                                                        End If
                                                    End If
                                                End If
                                                ' Category and vínculo come from the TIPO_PESSOA row
                                                ' joined to the original-period header.
                                                .ESTipoCategoria = 0 & rsHeaderOrig.Fields("tppESTipoCategoria").Value
                                                .ESTipoVinculo = 0 & rsHeaderOrig.Fields("tppESTipoVinculo").Value
                                                ' codCateg reads the original-period column
                                                ' fihESCodCategOrig.
                                                .codCateg = "" & rsHeaderOrig.Fields("fihESCodCategOrig").Value
                                                .dtPgto = "" & rsHeaderOrig.Fields("fihDataPagto").Value
                                            End With

                                            If idUtlFichaRateio = 1 Then
                                                ' The prior-period detail rows are read by the key
                                                ' of the original-period header, not of the current
                                                ' header.
                                                sSql = "SELECT * FROM FICHAFINANC_DETALHE,RUBRICA"
                                                sSql = sSql & " WHERE finCodPessoa = " & rsHeaderOrig.Fields("fihCodPessoa").Value
                                                sSql = sSql & " AND finDataCompet = " & rsHeaderOrig.Fields("fihDataCompet").Value
                                                sSql = sSql & " AND finTipoFolha = '" & rsHeaderOrig.Fields("fihTipoFolha").Value & "'"
                                                sSql = sSql & " AND finTipoFolhaSecund = '" & rsHeaderOrig.Fields("fihTipoFolhaSecund").Value & "'"
                                                sSql = sSql & " AND finDtInicVigencia = " & CR77Lib.oLib.CR_FormatData(rsHeaderOrig.Fields("fihDtInicVigencia").Value, CR77LibLogin.HSIS.BDClasse)
                                                sSql = sSql & " AND finCaracFolha = " & rsHeaderOrig.Fields("fihCaracFolha").Value
                                                sSql &= " AND finCodigoRubrica = rubCodigoRubrica"
                                                ' Prior-period items use a stricter filter than the
                                                ' current period, with no LIQUIDO exception and no
                                                ' zero-amount exception. Net pay never appears here,
                                                ' and the period record keeps the vrRec of 0 set
                                                ' above.
                                                sSql &= " AND rubESNatRub Is Not Null"
                                                sSql &= " AND rubESNatRub <> 0 "
                                                sSql &= " AND finValorMonetario > 0 "
                                                sSql &= " AND rubESCompEvento = 1"
                                                ' The query has no ORDER BY, so prior-period items
                                                ' follow the database's order.
                                                rsRubricas = CR77LibLogin.HSIS.BDConexao.Execute(sSql, , 0)
                                                With oEsoS1200RemRecItPAnt
                                                    .codConv0 = ""
                                                    .codConv1 = ""
                                                    .codConv2 = ""
                                                    .codConv3 = ""
                                                    .codConv4 = ""
                                                    .codConv5 = ""
                                                    .codConv6 = ""
                                                    .codConv7 = ""
                                                    .codConv8 = ""
                                                    .codConv9 = ""
                                                    If Not rsRubricas.EOF Then
                                                        sSql = "SELECT * FROM RGL_HIST_CONV_INTERM"
                                                        ' The agreement-code lookup for prior-period items
                                                        ' uses the person and validity dates of the current
                                                        ' header rsHeader, not those of rsHeaderOrig.
                                                        sSql = sSql & " WHERE hciCodPessoa = " & rsHeader.Fields("fihCodPessoa").Value
                                                        sSql = sSql & " AND hciDataFinal >= " & CR77Lib.oLib.CR_FormatData(rsHeader.Fields("fihDtInicVigencia").Value, CR77LibLogin.HSIS.BDClasse)
                                                        sSql = sSql & " AND hciDataFinal <= " & CR77Lib.oLib.CR_FormatData(rsHeader.Fields("fihDtFimVigencia").Value, CR77LibLogin.HSIS.BDClasse)
                                                        sSql &= " ORDER BY hciCodConv ASC"
                                                        rsConv = CR77LibLogin.HSIS.BDConexao.Execute(sSql, , 0)
                                                        If Not rsConv.EOF Then
                                                            iIndConv = 0
                                                            Do While Not rsConv.EOF
                                                                If iIndConv = 0 Then
                                                                    .codConv0 = rsConv.Fields("hciCodConv").Value
                                                                ElseIf iIndConv = 1 Then
                                                                    .codConv1 = rsConv.Fields("hciCodConv").Value
                                                                ElseIf iIndConv = 2 Then
                                                                    .codConv2 = rsConv.Fields("hciCodConv").Value
                                                                ElseIf iIndConv = 3 Then
                                                                    .codConv3 = rsConv.Fields("hciCodConv").Value
                                                                ElseIf iIndConv = 4 Then
                                                                    .codConv4 = rsConv.Fields("hciCodConv").Value
                                                                ElseIf iIndConv = 5 Then
                                                                    .codConv5 = rsConv.Fields("hciCodConv").Value
                                                                ElseIf iIndConv = 6 Then
                                                                    .codConv6 = rsConv.Fields("hciCodConv").Value
                                                                ElseIf iIndConv = 7 Then
                                                                    .codConv7 = rsConv.Fields("hciCodConv").Value
                                                                ElseIf iIndConv = 8 Then
                                                                    .codConv8 = rsConv.Fields("hciCodConv").Value
                                                                ElseIf iIndConv = 9 Then
                                                                    .codConv9 = rsConv.Fields("hciCodConv").Value
                                                                End If
                                                                rsConv.MoveNext()
                                                                iIndConv = iIndConv + 1
                                                            Loop
                                                        End If
                                                    End If
                                                End With

                                                Do While Not rsRubricas.EOF
                                                    With oEsoS1200RemRecItPAnt
                                                        .DataGeracao = dtSistema
                                                        .HoraGeracao = sHoraSistema
                                                        .CodEmpresa = CR77LibLogin.HSIS.CodEmpresa
                                                        .Competencia = iCompet
                                                        .cpfTrab = rsCPF.Fields("pfiCPFNumeroDigito").Value
                                                        ' Each item copies ideChavePeriodo from the period
                                                        ' record, whose fields are set before its items, so
                                                        ' items and period share the key.
                                                        .ideChavePeriodo = oEsoS1200RemRecPAnt.ideChavePeriodo
                                                        ' perRef is built from the original competence, so
                                                        ' 202211 gives "2022-11".
                                                        .perRef = VB.Left(rsCompetOrig.Fields("fihDataCompetOrig").Value, 4) & "-" & VB.Right(rsCompetOrig.Fields("fihDataCompetOrig").Value, 2)
                                                        ' The collection type comes from the GPRS row joined
                                                        ' through fihCodGPSOrig.
                                                        Select Case Val(0 & rsHeaderOrig.Fields("grpESTipoRecolhimento").Value)
                                                            Case 11, 21, 22, 23
                                                                .ideEstabLotTpInsc = 3
                                                                .ideEstabLotNrInsc = rsHeaderOrig.Fields("grpCodCAEPF").Value
                                                            Case 24
                                                                .ideEstabLotTpInsc = 2
                                                                .ideEstabLotNrInsc = rsHeaderOrig.Fields("filCPFNumero").Value
                                                            Case 3
                                                                .ideEstabLotTpInsc = 4
                                                                .ideEstabLotNrInsc = rsHeaderOrig.Fields("grpCodCEIRecolhCEI").Value
                                                            Case Else
                                                                .ideEstabLotTpInsc = 1
                                                                .ideEstabLotNrInsc = rsHeaderOrig.Fields("filCGCCompleto").Value
                                                        End Select
                                                        If iOrigLotacTrib = 1 Then
                                                            ' The lotação uses the original-period columns,
                                                            ' chosen by the same global parameter 2.
                                                            .ideEstabLotCodLotacao = rsHeaderOrig.Fields("fihCodLotacaoOrig").Value
                                                        Else
                                                            .ideEstabLotCodLotacao = rsHeaderOrig.Fields("fihCodGPSOrig").Value
                                                        End If
                                                        .ideChaveLocal = .ideEstabLotTpInsc & .ideEstabLotNrInsc & .ideEstabLotCodLotacao
                                                        ' CodPessoa and the rubric code come from the detail
                                                        ' row.
                                                        .CodPessoa = rsRubricas.Fields("finCodPessoa").Value
                                                        .matricula = rsHeaderOrig.Fields("fihNroMatrExterno").Value
                                                        .codRubr = rsRubricas.Fields("finCodigoRubrica").Value
                                                        .ideTabRubr = "HUMARUBR"
                                                        If rsRubricas.Fields("rubESRefDivCHDia").Value = 1 Then
                                                            dblValor = CR77Lib.oLib.CR_fFormataValor(rsRubricas.Fields("finValorReferencia").Value)
                                                            ' The division uses the daily hours of the current
                                                            ' header rsHeader, not those of the original-period
                                                            ' header. The allocation branch below does the same.
                                                            dblValor = CR77Lib.oLib.CR_fTrunca(VB6Methods.Format6(dblValor / rsHeader.Fields("fihHorasDia").Value, "##0.00", 0, 0), 2)
                                                        Else
                                                            dblValor = CR77Lib.oLib.CR_fTrunca(VB6Methods.Format6(CR77Lib.oLib.CR_fFormataValor(rsRubricas.Fields("finValorReferencia").Value), "##0.00", 0, 0), 2)
                                                        End If
                                                        If rsRubricas.Fields("rubESAlimFator").Value = 1 Then
                                                            .fatorRubr = dblValor
                                                            .qtdRubr = 0
                                                            .vrUnit = CR77Lib.oLib.CR_fTrunca(VB6Methods.Format6(CR77Lib.oLib.CR_fFormataValor(rsRubricas.Fields("rubESVlUnit").Value), "##0.0000", 0, 0), 2)
                                                        ElseIf rsRubricas.Fields("rubESAlimVlUnit").Value = 1 Then
                                                            .vrUnit = dblValor
                                                            .qtdRubr = 0
                                                            .fatorRubr = CR77Lib.oLib.CR_fTrunca(VB6Methods.Format6(CR77Lib.oLib.CR_fFormataValor(rsRubricas.Fields("rubESFator").Value), "##0.0000", 0, 0), 2)
                                                        Else
                                                            .qtdRubr = dblValor
                                                            .fatorRubr = CR77Lib.oLib.CR_fTrunca(VB6Methods.Format6(CR77Lib.oLib.CR_fFormataValor(rsRubricas.Fields("rubESFator").Value), "##0.0000", 0, 0), 2)
                                                            .vrUnit = CR77Lib.oLib.CR_fTrunca(VB6Methods.Format6(CR77Lib.oLib.CR_fFormataValor(rsRubricas.Fields("rubESVlUnit").Value), "##0.0000", 0, 0), 2)
                                                        End If
                                                        .vrRubr = CR77Lib.oLib.CR_fTrunca(VB6Methods.Format6(CR77Lib.oLib.CR_fFormataValor(rsRubricas.Fields("finValorMonetario").Value), "##0.0000", 0, 0), 2)
                                                        If sClassTrib <> "03" Then
                                                            .indSimples = 0
                                                        Else
                                                            ' indSimples reads the original-period column
                                                            ' fihESIndSimplesOrig when the classification is
                                                            ' "03".
                                                            .indSimples = 0 & rsHeaderOrig.Fields("fihESIndSimplesOrig").Value
                                                        End If
                                                        ' The category test reads the current header's
                                                        ' fihESCodCateg, while the degree of exposure comes
                                                        ' from the original-period header.
                                                        If VB.Left(rsHeader.Fields("fihESCodCateg").Value, 1) = "1" Or VB.Left(rsHeader.Fields("fihESCodCateg").Value, 1) = "2" Or VB.Left(rsHeader.Fields("fihESCodCateg").Value, 1) = "3" Or rsHeader.Fields("fihESCodCateg").Value = "731" Or rsHeader.Fields("fihESCodCateg").Value = "734" Or rsHeader.Fields("fihESCodCateg").Value = "738" Then
                                                            .grauExp = 0 & rsHeaderOrig.Fields("fihESGrauExpOrig").Value
                                                        Else
                                                            .grauExp = 0
                                                        End If
                                                        ' No LIQUIDO test is made here, so every rubric that
                                                        ' passes the stricter filter is saved as an item,
                                                        ' whatever its rubVinculacao.
                                                        .SalvaDireto(1)
                                                    End With
                                                    rsRubricas.MoveNext()
                                                Loop
                                                With oEsoS1200RemRecItPAnt
                                                    ' SalvaDireto(9) follows the items of each
                                                    ' original-period header, even when its rubric query
                                                    ' returned no rows.
                                                    .SalvaDireto(9)
                                                End With
                                            Else
                                                sSql = "SELECT DISTINCT  rtlNroFilial, rtlCodLotacao FROM RATEIO_LOTAC"
                                                ' The pairs are read by the key of the
                                                ' original-period header.
                                                sSql = sSql & " WHERE rtlCodPessoa = " & rsHeaderOrig.Fields("fihCodPessoa").Value
                                                sSql = sSql & " AND rtlCodEmpresa = '" & rsHeaderOrig.Fields("fihCodEmpresa").Value & "'"
                                                sSql = sSql & " AND rtlNroFilial = " & rsHeaderOrig.Fields("fihNroFilial").Value
                                                sSql = sSql & " AND rtlDataCompet = " & rsHeaderOrig.Fields("fihDataCompet").Value
                                                sSql = sSql & " AND rtlTipoFolha = '" & rsHeaderOrig.Fields("fihTipoFolha").Value & "'"
                                                sSql = sSql & " AND rtlTipoFolhaSecund = '" & rsHeaderOrig.Fields("fihTipoFolhaSecund").Value & "'"
                                                sSql = sSql & " AND rtlDtInicVigencia = " & CR77Lib.oLib.CR_FormatData(rsHeaderOrig.Fields("fihDtInicVigencia").Value, CR77LibLogin.HSIS.BDClasse)
                                                sSql = sSql & " AND rtlCaracFolha = " & rsHeaderOrig.Fields("fihCaracFolha").Value
                                                rsRateio = CR77LibLogin.HSIS.BDConexao.Execute(sSql, , 0)
                                                If Not rsRateio.EOF Then
                                                    sSql = "SELECT * FROM GPRS, FILIAL, GPS_MAPA"
                                                    sSql = sSql & " WHERE GPS_MAPA.CodEmpresa = '" & rsHeaderOrig.Fields("fihCodEmpresa").Value & "'"
                                                    sSql = sSql & " AND GPS_MAPA.NroFilial = " & rsRateio.Fields("rtlNroFilial").Value
                                                    sSql = sSql & " AND GPS_MAPA.CodLotacao = '" & rsRateio.Fields("rtlCodLotacao").Value & "'"
                                                    sSql &= " AND GPS_MAPA.CodEmpresa = GPRS.grpCodEmpresa"
                                                    sSql &= " AND GPS_MAPA.CodGps = GPRS.grpCodGRPS"
                                                    sSql &= " AND GPS_MAPA.CodEmpresa = FILIAL.filCodEmpresa"
                                                    sSql &= " AND GPS_MAPA.NroFilial = FILIAL.filNroFilial"
                                                    rsMapaGPS = CR77LibLogin.HSIS.BDConexao.Execute(sSql, , 0)
                                                    If rsMapaGPS.EOF Then
                                                        VB6Methods.MsgBox6("Mapa de GPS inconsistente! Empresa/filial/lotação (" & rsHeaderOrig.Fields("fihCodEmpresa").Value & "/" & rsRateio.Fields("rtlNroFilial").Value & "/" & rsRateio.Fields("rtlCodLotacao").Value & ")", MsgBoxStyle.Critical, "Crítica")
                                                        ' Here a missing GPS map jumps straight to the next
                                                        ' CPF, so every later header of this CPF is skipped.
                                                        ' Records already saved for the CPF remain.
                                                        GoTo L_ProximoCPF
                                                    End If
                                                End If
                                                ' No days-of-notice lookup is made in this branch.
                                                Do While Not rsRateio.EOF
                                                    sSql = "SELECT * FROM RATEIO_LOTAC,RUBRICA"
                                                    sSql = sSql & " WHERE rtlCodPessoa = " & rsHeaderOrig.Fields("fihCodPessoa").Value
                                                    sSql = sSql & " AND rtlCodEmpresa = '" & rsHeaderOrig.Fields("fihCodEmpresa").Value & "'"
                                                    sSql = sSql & " AND rtlNroFilial = " & rsRateio.Fields("rtlNroFilial").Value
                                                    sSql = sSql & " AND rtlCodLotacao = '" & rsRateio.Fields("rtlCodLotacao").Value & "'"
                                                    sSql = sSql & " AND rtlDataCompet = " & rsHeaderOrig.Fields("fihDataCompet").Value
                                                    sSql = sSql & " AND rtlTipoFolha = '" & rsHeaderOrig.Fields("fihTipoFolha").Value & "'"
                                                    sSql = sSql & " AND rtlTipoFolhaSecund = '" & rsHeaderOrig.Fields("fihTipoFolhaSecund").Value & "'"
                                                    sSql = sSql & " AND rtlDtInicVigencia = " & CR77Lib.oLib.CR_FormatData(rsHeaderOrig.Fields("fihDtInicVigencia").Value, CR77LibLogin.HSIS.BDClasse)
                                                    sSql = sSql & " AND rtlCaracFolha = " & rsHeaderOrig.Fields("fihCaracFolha").Value
                                                    sSql &= " AND rtlCodigoRubrica = rubCodigoRubrica"
                                                    sSql &= " AND rubESNatRub Is Not Null"
                                                    sSql &= " AND rubESNatRub <> 0 "
                                                    sSql &= " AND rtlValorMonetario > 0 "
                                                    sSql &= " AND rubESCompEvento = 1"
                                                    ' The rubric filter matches the direct prior-period
                                                    ' branch, applied to the allocation amounts.
                                                    rsRubricas = CR77LibLogin.HSIS.BDConexao.Execute(sSql, , 0)
                                                    With oEsoS1200RemRecItPAnt
                                                        .codConv0 = ""
                                                        .codConv1 = ""
                                                        .codConv2 = ""
                                                        .codConv3 = ""
                                                        .codConv4 = ""
                                                        .codConv5 = ""
                                                        .codConv6 = ""
                                                        .codConv7 = ""
                                                        .codConv8 = ""
                                                        .codConv9 = ""
                                                        If Not rsRubricas.EOF Then
                                                            sSql = "SELECT * FROM RGL_HIST_CONV_INTERM"
                                                            sSql = sSql & " WHERE hciCodPessoa = " & rsHeader.Fields("fihCodPessoa").Value
                                                            sSql = sSql & " AND hciDataFinal >= " & CR77Lib.oLib.CR_FormatData(rsHeader.Fields("fihDtInicVigencia").Value, CR77LibLogin.HSIS.BDClasse)
                                                            sSql = sSql & " AND hciDataFinal <= " & CR77Lib.oLib.CR_FormatData(rsHeader.Fields("fihDtFimVigencia").Value, CR77LibLogin.HSIS.BDClasse)
                                                            sSql &= " ORDER BY hciCodConv ASC"
                                                            rsConv = CR77LibLogin.HSIS.BDConexao.Execute(sSql, , 0)
                                                            If Not rsConv.EOF Then
                                                                iIndConv = 0
                                                                Do While Not rsConv.EOF
                                                                    If iIndConv = 0 Then
                                                                        .codConv0 = rsConv.Fields("hciCodConv").Value
                                                                    ElseIf iIndConv = 1 Then
                                                                        .codConv1 = rsConv.Fields("hciCodConv").Value
                                                                    ElseIf iIndConv = 2 Then
                                                                        .codConv2 = rsConv.Fields("hciCodConv").Value
                                                                    ElseIf iIndConv = 3 Then
                                                                        .codConv3 = rsConv.Fields("hciCodConv").Value
                                                                    ElseIf iIndConv = 4 Then
                                                                        .codConv4 = rsConv.Fields("hciCodConv").Value
                                                                    ElseIf iIndConv = 5 Then
                                                                        .codConv5 = rsConv.Fields("hciCodConv").Value
                                                                    ElseIf iIndConv = 6 Then
                                                                        .codConv6 = rsConv.Fields("hciCodConv").Value
                                                                    ElseIf iIndConv = 7 Then
                                                                        .codConv7 = rsConv.Fields("hciCodConv").Value
                                                                    ElseIf iIndConv = 8 Then
                                                                        .codConv8 = rsConv.Fields("hciCodConv").Value
                                                                    ElseIf iIndConv = 9 Then
                                                                        .codConv9 = rsConv.Fields("hciCodConv").Value
                                                                    End If
                                                                    rsConv.MoveNext()
                                                                    iIndConv = iIndConv + 1
                                                                Loop
                                                            End If
                                                        End If
                                                    End With

                                                    Do While Not rsRubricas.EOF
                                                        With oEsoS1200RemRecItPAnt
                                                            .DataGeracao = dtSistema
                                                            .HoraGeracao = sHoraSistema
                                                            .CodEmpresa = CR77LibLogin.HSIS.CodEmpresa
                                                            .Competencia = iCompet
                                                            .cpfTrab = rsCPF.Fields("pfiCPFNumeroDigito").Value
                                                            .ideChavePeriodo = oEsoS1200RemRecPAnt.ideChavePeriodo
                                                            .perRef = VB.Left(rsCompetOrig.Fields("fihDataCompetOrig").Value, 4) & "-" & VB.Right(rsCompetOrig.Fields("fihDataCompetOrig").Value, 2)
                                                            ' The establishment comes from the GPS-map row of
                                                            ' the first pair, as in the current-period
                                                            ' allocation branch.
                                                            Select Case Val(0 & rsMapaGPS.Fields("grpESTipoRecolhimento").Value)
                                                                Case 11, 21, 22, 23
                                                                    .ideEstabLotTpInsc = 3
                                                                    .ideEstabLotNrInsc = rsMapaGPS.Fields("grpCodCAEPF").Value
                                                                Case 24
                                                                    .ideEstabLotTpInsc = 2
                                                                    .ideEstabLotNrInsc = rsMapaGPS.Fields("filCPFNumero").Value
                                                                Case 3
                                                                    .ideEstabLotTpInsc = 4
                                                                    .ideEstabLotNrInsc = rsMapaGPS.Fields("grpCodCEIRecolhCEI").Value
                                                                Case Else
                                                                    .ideEstabLotTpInsc = 1
                                                                    .ideEstabLotNrInsc = rsMapaGPS.Fields("filCGCCompleto").Value
                                                            End Select
                                                            ' The lotação comes from the allocation row, so
                                                            ' global parameter 2 does not apply here.
                                                            .ideEstabLotCodLotacao = rsRubricas.Fields("rtlCodLotacao").Value
                                                            .ideChaveLocal = .ideEstabLotTpInsc & .ideEstabLotNrInsc & .ideEstabLotCodLotacao
                                                            .CodPessoa = rsRubricas.Fields("rtlCodPessoa").Value
                                                            .matricula = rsHeaderOrig.Fields("fihNroMatrExterno").Value
                                                            .codRubr = rsRubricas.Fields("rtlCodigoRubrica").Value
                                                            .ideTabRubr = "HUMARUBR"
                                                            If rsRubricas.Fields("rubESRefDivCHDia").Value = 1 Then
                                                                dblValor = CR77Lib.oLib.CR_fFormataValor(rsRubricas.Fields("rtlValorReferencia").Value)
                                                                dblValor = CR77Lib.oLib.CR_fTrunca(VB6Methods.Format6(dblValor / rsHeader.Fields("fihHorasDia").Value, "##0.00", 0, 0), 2)
                                                            Else
                                                                dblValor = CR77Lib.oLib.CR_fTrunca(VB6Methods.Format6(CR77Lib.oLib.CR_fFormataValor(rsRubricas.Fields("rtlValorReferencia").Value), "##0.00", 0, 0), 2)
                                                            End If
                                                            If rsRubricas.Fields("rubESAlimFator").Value = 1 Then
                                                                .fatorRubr = dblValor
                                                                .qtdRubr = 0
                                                                .vrUnit = CR77Lib.oLib.CR_fTrunca(VB6Methods.Format6(CR77Lib.oLib.CR_fFormataValor(rsRubricas.Fields("rubESVlUnit").Value), "##0.0000", 0, 0), 2)
                                                            ElseIf rsRubricas.Fields("rubESAlimVlUnit").Value = 1 Then
                                                                .vrUnit = dblValor
                                                                .qtdRubr = 0
                                                                .fatorRubr = CR77Lib.oLib.CR_fTrunca(VB6Methods.Format6(CR77Lib.oLib.CR_fFormataValor(rsRubricas.Fields("rubESFator").Value), "##0.0000", 0, 0), 2)
                                                            Else
                                                                .qtdRubr = dblValor
                                                                .fatorRubr = CR77Lib.oLib.CR_fTrunca(VB6Methods.Format6(CR77Lib.oLib.CR_fFormataValor(rsRubricas.Fields("rubESFator").Value), "##0.0000", 0, 0), 2)
                                                                .vrUnit = CR77Lib.oLib.CR_fTrunca(VB6Methods.Format6(CR77Lib.oLib.CR_fFormataValor(rsRubricas.Fields("rubESVlUnit").Value), "##0.0000", 0, 0), 2)
                                                            End If
                                                            .vrRubr = CR77Lib.oLib.CR_fTrunca(VB6Methods.Format6(CR77Lib.oLib.CR_fFormataValor(rsRubricas.Fields("rtlValorMonetario").Value), "##0.0000", 0, 0), 2)
                                                            ' indSimples and grauExp are not assigned in this
                                                            ' branch, so each item carries the values those
                                                            ' fields last held on the object.
                                                            .SalvaDireto(1)
                                                        End With
                                                        rsRubricas.MoveNext()
                                                    Loop
                                                    With oEsoS1200RemRecItPAnt
                                                        .SalvaDireto(9)
                                                    End With
                                                    ' The next pair replaces rsRubricas with its own
                                                    ' query.
                                                    rsRateio.MoveNext()
                                                Loop
                                            End If
                                            ' The period record is saved after its items, once
                                            ' for each original-period header.
                                            With oEsoS1200RemRecPAnt
                                                If Not .BuscaChave() Then
                                                    .Salva(1)
                                                End If
                                            End With
                                            rsHeaderOrig.MoveNext()
                                        Loop
                                        rsCompetOrig.MoveNext()
                                    Loop
                                End If
                                rsAcordo.MoveNext()
                            Loop
                            ' The next header gets a new ideRecPgto and repeats the payment, item,
                            ' health-plan and agreement steps.
                            rsHeader.MoveNext()
                        Loop
                    End If
' Every skip path meets here, so progress advances once per CPF. DoEvents keeps the form painting
' while the button stays disabled.
L_ProximoCPF:
                    iRegAtual = iRegAtual + 1
                    CR77Lib.oProgresso.CR_iTituloProcesso = "Processando ..."
                    ' With 3 CPFs, fFator is 33.33…; CShort rounds 66.67 to 67 at the second CPF
                    ' and gives 100 at the last one.
                    CR77Lib.oProgresso.CR_SetProgresso("Remuneração do Trabalhador RGPS (S-1200)...", CShort(iRegAtual * fFator))
                    VB6Methods.DoEvents6()
                    ' MoveNext runs for kept and skipped CPFs alike.
                    rsCPF.MoveNext()
                Loop

                ' The competence field shows the competence just processed.
                txeCompet.Text = ""
                ' txeCompet receives the filter field's text, not sCompet, so a 13th-salary run
                ' still shows the typed month.
                txeCompet.Text = txeCompetFiltro.Text
                ' The generation stamp is written only when header records were saved, while
                ' the total is always written.
                If lTotalRegs <> 0 Then
                    oResumo.CR_GravaTexto("Geração " & dtSistema & " - " & sHoraSistema)
                    oResumo.CR_GravaTexto(" ")
                End If
                ' The total is written even when no header record was saved, followed by the
                ' closing line with today's date and time.
                oResumo.CR_GravaTexto("Total de Registros Processados...........: " & lTotalRegs)
                oResumo.CR_GravaTexto(" ")
                oResumo.CR_GravaTexto("FIM DA GERAÇÃO DO ARQUIVO " & Today & " - " & TimeOfDay)
                ' CR_ExibeResumo(True) shows the summary, and the reference is released right
                ' after.
                oResumo.CR_ExibeResumo(True)
                If iArq <> 0 Then
                    VB6FileMethods.FileClose6(iArq)
                End If
                oResumo = Nothing
            End If
        End If

' Re-enables the button, closes the progress window and restores the cursor on every path after
' validation.
L_cmdAtualizacao_Click_Exit:
        cmdAtualizacao.Enabled = True
        ' CR_Termina is also reached on paths that never started progress, such as the failed
        ' company lookup or a CPF query with no rows.
        CR77Lib.oProgresso.CR_Termina()
        Me.MousePointer = VBRUN.MousePointerConstants.vbDefault
        Exit Sub

' Shows the error and resumes at the exit block, so the form is never left disabled.
L_cmdAtualizacao_Click_Err:
        ' The error number and description are passed to CR_ExibeErros with the event title as
        ' caption.
        CR77Lib.oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Remuneração do Trabalhador RGPS (S-1200)", 2)
        Resume L_cmdAtualizacao_Click_Exit
        Resume
    End Sub

End Class
