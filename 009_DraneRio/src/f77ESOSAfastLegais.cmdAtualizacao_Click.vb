' Runs a generation of S-2210 and S-2230 event records when the update button is clicked. It first
' checks the user's privilege and pending generations, then reads the choices from the lstDados
' lists: event kinds, branches, lotação codes, person types and people. It also checks that the
' date interval falls inside a single month. For each day it runs up to six event passes; in each
' pass it walks every enabled branch, builds one SQL query and loads each returned person through
' the shared form objects oCadPes, oHstADO, oHstAfa and oSauCslt. The detail rows are then saved
' through o77AcTrab with its two child writers, or through o77AfTemp. Counters feed a summary log
' shown at the end, and the FimRotina label restores the button, the progress window and the mouse
' pointer.
Imports VBLibrary

Partial Friend Class f77ESOSAfastLegais
    Inherits VB6Form

    ''' <summary>
    ''' All the work runs inside this handler on the UI thread. The only yield to the message loop
    ''' is DoEvents after each branch, so the button is disabled before the loops to keep a second
    ''' click from starting a nested run.
    ''' </summary>
    Private Sub cmdAtualizacao_Click() Handles cmdAtualizacao.Click
        ' Holds the SQL text for the current branch. The first assignment in each event branch
        ' rebuilds it from scratch, and the filter loops below then append clauses to it.
        Dim sTran As String = ""
        Dim tb_aux As ADODB.Recordset
        ' Despite its name, AgCauAcid holds the side letters parsed out of the body-part list.
        ' LocalAtingido holds the matching body-part codes, index for index, and AgCaus holds the
        ' causal agent codes.
        Dim AgCauAcid() As String
        Dim LocalAtingido() As String
        Dim AgCaus() As String
        ' iTotCol is reused as a running count for several lists in turn. After the event list it
        ' equals ListCount whenever anything was selected.
        Dim iTotCol As Short
        Dim iTotReg As Integer
        Dim j, k As Short
        Dim iEvIni As Short
        Dim iPosI As Short
        Dim i As Short
        Dim DataCorrente As Date
        Dim HoraCorrente As String = ""
        ' iMovto maps the pass index k (1 to 4) to an event code. A value of 0 means that pass is
        ' skipped.
        Dim iMovto() As Short
        Dim iFilial() As Short
        Dim ListaLotOK() As String
        Dim ListaTipoPessoa() As String
        Dim Matricula() As Integer
        Dim Data As Object
        Dim iRet As Short
        Dim iAnoControle, iMesControle As Short
        Dim iVDiaControle As Short
        Dim iTpRetificacao As Short
        Dim iNrGeraReg, iNrGeraEsoc As Integer
        Dim iNroRegistro As Integer
        Dim StrNrRecibo As String = ""
        Dim iNumArqPro As Short
        Dim Ret25 As Boolean
        Dim sACChave As String = ""
        Dim sAcTrab As String = ""
        Dim iNroCol As Short
        Dim iNorIndEv As Short
        ' iVPvez and iVPvez2 mark the second pass of events 2 and 4. Both start at 0 and go back
        ' to 0 after the second pass, so every day begins with the first pass.
        Dim iVPvez, iVPvez2 As Short
        ' Holds the current day of the outer loop as a Date in an Object. It feeds CR_FormatData
        ' in every query and the progress title.
        Dim iVDaysEv As Object
        Dim iVFil As Integer
        ' iVTotFil is the share of 100 percent that each branch adds to the progress bar. iVFil
        ' counts the branches finished in the current pass.
        Dim iVTotFil As Double
        Dim dTimer As Double

        ' Any runtime error below jumps to TrErro, which shows the message and then resumes at
        ' FimRotina so the UI state is restored.
        On Error GoTo TrErro

        ' The privilege check comes first. When it fails, nothing has been changed yet, so a plain
        ' Exit Sub leaves nothing to restore.
        If Not CR77Lib.CR_f76ChecaUsrPriv(lsUsrPrivInd, CRSegMgr80.crEnumPrivilegios.crPrivAtualiza, 0) Then Exit Sub

        'verifica se há geração/recebimento de arquivos pendentes para este evento
        If CR77Lib.oModObj.CR_f77CtrGerEventoPrevio("S-2210") Then GoTo FimRotina 'se tiver pendências, aborta

        ' Both event codes are checked for pending generation. Either one aborts through
        ' FimRotina, which at this point only re-enables an already enabled button and closes the
        ' progress window.
        If CR77Lib.oModObj.CR_f77CtrGerEventoPrevio("S-2230") Then GoTo FimRotina 'se tiver pendências, aborta

        If iNumArqPro Then
            VB6FileMethods.FileClose6(iNumArqPro)
        End If

        ' Dropping the old summary manager and creating a new one gives each run its own log. The
        ' header lines are written before any record is generated.
        oResumo = Nothing
        oResumo = New CRResMgr80.CRGerenciadorResumos
        With oResumo
            .CR_DirTemp = HSIS.DiretorioTemp
            .CR_NomeArquivo = "Log_S2210_S2230_"
            .CR_Formato = CRResMgr80.crEnumRESNomeArquivo.crNomeDefault
            .CR_NroEstacao = HSIS.NroEstacao
            .CR_Titulo = "Resumo de Geração do Evento S-2210 e S-2230"
            .CR_GravaTexto(HSIS.CodEmpresa & " - " & HSIS.NomeEmpresa)
            .CR_GravaTexto("Data Corrente: " & Today)
            .CR_GravaTexto("Hora Corrente: " & TimeOfDay)
            ' The path line written to the log pads the station number to four digits by taking
            ' the last four characters of "0000" plus the number. For example, station 7 gives
            ' "00007", whose last four characters are "0007".
            .CR_GravaTexto("Arquivo: " & HSIS.DiretorioTemp & "Log_S2210_S2230_" & Strings.Right("0000" & HSIS.NroEstacao, 4) & ".txt")
            .CR_GravaTexto("----------------------------------------------------------------------------------------------------------------------------------------------------")
            .CR_GravaTexto(" ")
        End With

        ' iNrGeraReg counts saved S-2210 headers and iNrGeraEsoc counts saved S-2230 records.
        ' Their sum decides whether the log gets a generation header and what the grand total
        ' shows.
        iNrGeraReg = 0
        iNrGeraEsoc = 0

        'Carrega Tipos de Movimentação Selecionados
        'UPGRADE_WARNING: Lower bound of array iMovto was changed from 1 to 0. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="0F1C9BE8-9210-476B-B0AB-6740E3789ACA"'
        ReDim Preserve iMovto(0)
        ' Each list entry takes the next index of iMovto. A selected entry stores its own index
        ' there and an unselected entry stores 0, so the pass loop can treat 0 as skip.
        iTotCol = 0
        If lstDados(4).SelCount > 0 Then
            For j = 0 To lstDados(4).ListCount - 1
                iTotCol = iTotCol + 1
                ReDim Preserve iMovto(iTotCol)
                If lstDados(4).Selected(j) Then
                    iMovto(iTotCol) = iTotCol
                    ' When the second entry is reached, indexes 3 and 4 copy its selection. With a
                    ' two-entry list, entry 0 drives pass 1 and entry 1 drives passes 2, 3 and 4.
                    ' For example, selecting only entry 1 gives iMovto values 0,2,3,4 at indexes 1
                    ' to 4. The pass loop reads up to index 4, which this branch provides.
                    If iTotCol = 2 Then
                        ReDim Preserve iMovto(3)
                        iMovto(3) = 3
                        ReDim Preserve iMovto(4)
                        iMovto(4) = 4
                    End If
                Else
                    iMovto(iTotCol) = 0
                    If iTotCol = 2 Then
                        ReDim Preserve iMovto(3)
                        iMovto(3) = 0
                        ReDim Preserve iMovto(4)
                        iMovto(4) = 0
                    End If
                End If
            Next
        End If
        ' iTotCol can only be 0 here when nothing was selected, because any selection makes the
        ' loop count every entry.
        If iTotCol = 0 Then
            VB6Methods.MsgBox6("Seleciona ao menos um evento para ser gerado!", MsgBoxStyle.Critical, "Crítica")
            Exit Sub
        End If

        'Carrega Filiais Selecionadas
        'UPGRADE_WARNING: Lower bound of array iFilial was changed from 1 to 0. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="0F1C9BE8-9210-476B-B0AB-6740E3789ACA"'
        ReDim Preserve iFilial(0)
        ' Only the selected branches are stored, starting at index 1; index 0 stays unused,
        ' matching the filter loop that starts at 1. With no selection, no branch filter is added
        ' and every enabled branch is processed.
        If lstDados(0).SelCount > 0 Then
            iTotCol = 0
            For j = 0 To lstDados(0).ListCount - 1
                If lstDados(0).Selected(j) Then
                    iTotCol = iTotCol + 1
                    ReDim Preserve iFilial(iTotCol)
                    ' The code is the text before the entry's dash. Val turns it into the
                    ' branch number used in the IN filter.
                    iFilial(iTotCol) = Val(Trim(Strings.Left(lstDados(0).List(j), InStr(lstDados(0).List(j), "-") - 1)))
                End If
            Next
        End If

        'Carrega Lotação Selecionadas
        'UPGRADE_WARNING: Lower bound of array ListaLotOK was changed from 1 to 0. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="0F1C9BE8-9210-476B-B0AB-6740E3789ACA"'
        ReDim Preserve ListaLotOK(0)
        If lstDados(1).SelCount > 0 Then
            iTotCol = 0
            For j = 0 To lstDados(1).ListCount - 1
                If lstDados(1).Selected(j) Then
                    iTotCol = iTotCol + 1
                    ReDim Preserve ListaLotOK(iTotCol)
                    ' Lotação codes stay as text: the part before the first dash, with spaces
                    ' trimmed. Later they are quoted in the IN clause with any single quote
                    ' doubled. Each entry is expected to contain a dash, since Left with a
                    ' negative length raises an error that goes to TrErro.
                    ListaLotOK(iTotCol) = Trim(Strings.Left(lstDados(1).List(j), InStr(lstDados(1).List(j), "-") - 1))
                End If
            Next
        End If

        'Carrega Tipos de Pessoa Selecionados
        'UPGRADE_WARNING: Lower bound of array ListaTipoPessoa was changed from 1 to 0. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="0F1C9BE8-9210-476B-B0AB-6740E3789ACA"'
        ReDim Preserve ListaTipoPessoa(0)
        ' Unlike the other lists, an empty selection here loads every entry (see the Else branch).
        ' The person-type IN filter is therefore added to every query without a SelCount guard.
        If lstDados(2).SelCount > 0 Then
            iTotCol = 0
            For j = 0 To lstDados(2).ListCount - 1
                If lstDados(2).Selected(j) Then
                    iTotCol = iTotCol + 1
                    ReDim Preserve ListaTipoPessoa(iTotCol)
                    ListaTipoPessoa(iTotCol) = Trim(Strings.Left(lstDados(2).List(j), InStr(lstDados(2).List(j), "-") - 1))
                End If
            Next
        Else
            iTotCol = 0
            For j = 0 To lstDados(2).ListCount - 1
                iTotCol = iTotCol + 1
                ReDim Preserve ListaTipoPessoa(iTotCol)
                ListaTipoPessoa(iTotCol) = Trim(Strings.Left(lstDados(2).List(j), InStr(lstDados(2).List(j), "-") - 1))
            Next
        End If

        'Carrega filtro de Matrícula (Cod Pessoa)
        'UPGRADE_WARNING: Lower bound of array Matricula was changed from 1 to 0. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="0F1C9BE8-9210-476B-B0AB-6740E3789ACA"'
        ReDim Preserve Matricula(0)
        If lstDados(3).SelCount > 0 Then
            iTotCol = 0
            For j = 0 To lstDados(3).ListCount - 1
                If lstDados(3).Selected(j) Then
                    iTotCol = iTotCol + 1
                    ReDim Preserve Matricula(iTotCol)
                    ' The last ten characters of each entry hold the person code. Val ignores
                    ' leading spaces, so an entry ending in six spaces and 1234 gives 1234.
                    Matricula(iTotCol) = Val(Strings.Right(lstDados(3).List(j), 10))
                End If
            Next
        End If

        ' Both dates are validated before they are compared. The focus moves to the field that
        ' failed, so the user can correct it in place.
        If VB6Methods.IsDate6(txeDataInicial.FormattedText) = False Then
            CR77Lib.oErr.CR_Msg(22, 64, "Crítica")
            txeDataInicial.SetFocus()
            Exit Sub
        End If
        If VB6Methods.IsDate6(txeDataFinal.FormattedText) = False Then
            CR77Lib.oErr.CR_Msg(22, 64, "Crítica")
            txeDataFinal.SetFocus()
            Exit Sub
        End If

        ' A negative day difference means the final date comes before the initial one.
        If VB6VariantMethods.DateDiff6("d", txeDataInicial.FormattedText, txeDataFinal.FormattedText, FirstDayOfWeek.Sunday, FirstWeekOfYear.Jan1) < 0 Then
            CR77Lib.oErr.CR_Msg(238, 16, "Crítica")
            txeDataInicial.SetFocus()
            Exit Sub
        End If

        ' Both dates must share the same month and year, which keeps the whole run inside one
        ' competence. Because of this rule, the competence written to txeCompet at the end from
        ' the initial date also matches the final date.
        If (Month(CDate(txeDataInicial.FormattedText)) <> Month(CDate(txeDataFinal.FormattedText))) Or (Year(CDate(txeDataInicial.FormattedText)) <> Year(CDate(txeDataFinal.FormattedText))) Then
            VB6Methods.MsgBox6("O ano e mês da data inicial e final do intervalo de seleção devem pertencer à mesma competência!", MsgBoxStyle.Critical, "Crítica")
            Exit Sub
        End If

        ' The hourglass is set here and restored only at FimRotina.
        MyBase.MousePointer = VBRUN.MousePointerConstants.vbHourglass

        'Pequeno delay para acertar data e hora da geração
        '---------------------------------
        dTimer = VB6Methods.Timer6()
        ' Waits until more than one second has passed. The generation time is kept to the
        ' second (hh:mm:ss), so the wait puts this run's stamp in a later second than a
        ' generation that has just finished.
        Do Until VB6Methods.Timer6() > dTimer + 1 OrElse VB6Methods.Timer6() < dTimer
            System.Threading.Thread.Sleep(50)
        Loop
        '---------------------------------

        DataCorrente = VB6Methods.Format6(Today, "dd/mm/yyyy", 0, 0)
        ' The date and time stamps are taken once, before all loops. Every row written in this run
        ' carries the same DataCorrente and HoraCorrente, which ties them together as one
        ' generation.
        HoraCorrente = VB6Methods.Format6(TimeOfDay, "hh:mm:ss", 0, 0)
        Data = txeDataFinal.FormattedText

        ' The control year and month come from the final date. The interval rule above makes them
        ' equal to those of the initial date.
        iAnoControle = Year(Data)
        iMesControle = Month(Data)

        iVDiaControle = CR77Lib.oLib.CR_fUltimoDiaMes(iMesControle, iAnoControle)
        ' Builds a dd/mm/yyyy text from the day returned by CR_fUltimoDiaMes and the control month
        ' and year. The "0#" format pads single digits, so day 5 becomes "05" and month 3 becomes
        ' "03".
        Data = VB6Methods.Format6(VB6Methods.Format6(iVDiaControle, "0#", 0, 0) & "/" & VB6Methods.Format6(iMesControle, "0#", 0, 0) & "/" & iAnoControle, "dd/mm/yyyy", 0, 0)

        'Busca dados da empresa
        '======================================================================================
        With oEmp
            ' Loads the company. A non-zero return aborts through FimRotina. sTipoEmpresa later
            ' decides both which document number identifies the company and the tpInscricao of
            ' every record.
            .CR_CodEmpresa = HSIS.CodEmpresa
            .CR_TotalSet = False
            .CR_BuscaEmpresas()
            If .CR_Retorno <> 0 Then GoTo FimRotina

            sTipoEmpresa = .CR_TipoEmpresa
        End With

        ' Company eSocial parameter 1 names the responsible branch. Val returns 0 for a missing or
        ' non-numeric value, and 0 stops the run with a message.
        iFilialResp = Val(CR77Lib.oModObj.CR_f77GetParamEmpESocial(HSIS.CodEmpresa, 1))
        If iFilialResp = 0 Then
            VB6Methods.MsgBox6("Defina a filial matriz/empregador em Parâmetros de Empresa eSocial (parâmetro nro. 1)!", MsgBoxStyle.Critical, "Crítica")
            Exit Sub
        End If

        With oFilial
            .CodEmpresa = HSIS.CodEmpresa
            .NroFilial = iFilialResp
            .Habilitado = 9
            .TotalSet = False
            .MontaSet()
            If .Retorno = 0 Then
                ' Company type 1 takes the full CGC of the responsible branch; any other type
                ' takes its CPF number. If the branch lookup fails, sNrInEmpresa is not assigned
                ' here.
                If Val(sTipoEmpresa) = 1 Then
                    sNrInEmpresa = .CGCCompleto
                Else
                    sNrInEmpresa = .CPFNumero
                End If
            End If
        End With

        With oParFil
            .FilCodEmpresa = oFilial.CodEmpresa
            .FilNroFilial = oFilial.NroFilial 'Recupera Parâmetros da Filial da Empresa.
            ' Three branch parameters are read in turn through the same oParFil object. Sequences
            ' 1 and 20 are optional and simply stay unassigned when missing, while sequence 630 is
            ' mandatory and aborts the run when absent.
            .FilNroSequencial = 1
            .MontaSet()
            If .Retorno = 0 Then
                dtIniValidade = .FilConteudoParam
            End If
            .FilCodEmpresa = HSIS.CodEmpresa
            .FilNroFilial = iFilialResp
            ' sNatJuridica is compared later with a fixed list of codes to choose between the full
            ' inscription number and its first eight characters.
            .FilNroSequencial = 20
            .MontaSet()
            If .Retorno = 0 Then
                sNatJuridica = .FilConteudoParam
            End If

            .FilCodEmpresa = HSIS.CodEmpresa
            .FilNroFilial = iFilialResp
            .FilNroSequencial = 630
            .MontaSet()
            If .Retorno = 0 Then
                ' iIdentifAmbiente is copied into tpAmb of every record. When it equals "2", it
                ' also turns on the extra per-person check in the row loop.
                iIdentifAmbiente = .FilConteudoParam
            Else
                VB6Methods.MsgBox6("Informe o parametro de Filial nº 630", MsgBoxStyle.Information, Nothing)
                GoTo FimRotina
            End If
        End With

        With oParGlo
            .GloNroSequencial = 1
            .TotalSet = False
            .MontaSet()
            If .Retorno = 0 Then
                ' Global parameter 1 sets iTipoMatricula, which chooses how matricula is built: 1,
                ' 2 and 3 each use their own source, and any other value falls to
                ' CR_f77GetMatrESocial.
                iTipoMatricula = CShort(Val(.GloConteudoParam))
            End If
        End With

        '======================================================================================
        Me.cmdAtualizacao.Enabled = False

        '======================================================================================
        '======================================================================================
        ' (a day loop over dates, which .NET's For does not take: by the day's serial number)
        For dVDaysEv As Double = VB6Methods.CDate6(txeDataInicial.FormattedText).ToOADate() To VB6Methods.CDate6(txeDataFinal.FormattedText).ToOADate()
            ' Both ends of the range are inclusive and the step is 1.0, which is one day. An
            ' interval whose dates are three days apart therefore runs four iterations, and equal
            ' dates run once.
            iVDaysEv = Date.FromOADate(dVDaysEv)
            'Loop de competencia
            iEvIni = 1
            ' k runs from 1 to 4, but ProxNorIndEv steps k back once at 2 and once at 4. The
            ' passes therefore run in the order 1, 2, 2, 3, 4, 4.
            For k = iEvIni To 4
                'Loop de eventos a tratar
                iNorIndEv = iMovto(k)
                'k = 2 Afastamentos
                'k = 3 Alteração do motivo do Afastamento
                'k = 4 Retornos

                Select Case iNorIndEv
                    ' A skipped pass still goes through ProxNorIndEv, so the repeat flag for event
                    ' 2 or 4 toggles normally. An unselected event is then skipped on both of its
                    ' passes.
                    Case 0
                        GoTo ProxNorIndEv
                    Case 1
                        ' Each event kind gets its own progress window title and cannot be
                        ' interrupted. Passes 2 to 4 first call CR_Termina on the previous window
                        ' before setting the new title.
                        CR77Lib.oProgresso.CR_iAtivaGlobal = False
                        CR77Lib.oProgresso.CR_iPermiteInterromper = False
                        CR77Lib.oProgresso.CR_iTituloJanela = "Comunicação de Acidente de Trabalho (S-2210)"
                    Case 2
                        CR77Lib.oProgresso.CR_Termina()
                        CR77Lib.oProgresso.CR_iAtivaGlobal = False
                        CR77Lib.oProgresso.CR_iPermiteInterromper = False
                        CR77Lib.oProgresso.CR_iTituloJanela = "Afastamento Temporário (S-2230)"
                    Case 3
                        CR77Lib.oProgresso.CR_Termina()
                        CR77Lib.oProgresso.CR_iAtivaGlobal = False
                        CR77Lib.oProgresso.CR_iPermiteInterromper = False
                        CR77Lib.oProgresso.CR_iTituloJanela = "Afastamento Temporário (S-2230) - Alteração do Motivo"
                    Case 4
                        CR77Lib.oProgresso.CR_Termina()
                        CR77Lib.oProgresso.CR_iAtivaGlobal = False
                        CR77Lib.oProgresso.CR_iPermiteInterromper = False
                        CR77Lib.oProgresso.CR_iTituloJanela = "Afastamento Temporário (S-2230) - Retorno"
                End Select

                CR77Lib.oProgresso.CR_iTituloProcesso = "Processando..."
                ' The bar is reset to 0 at the start of each pass. The return value in iRet is not
                ' examined.
                iRet = CR77Lib.oProgresso.CR_SetProgresso("", 0)

                'Conta Total de Filiais Selecionadas
                '-----------------------------------------------
                With oFilial
                    ' Counts every enabled branch of the company (Habilitado 9), not only the
                    ' selected ones. The walk below visits that same set, so progress reaches 100
                    ' percent at its last branch.
                    .CodEmpresa = HSIS.CodEmpresa
                    .Habilitado = 9
                    .TotalSet = True
                    .MontaSet()
                    iTotReg = 0
                    Do While .Retorno = 0
                        iTotReg = iTotReg + 1
                        .LeProximo()
                    Loop

                    If iTotReg Then
                        ' Each branch is worth an equal share. With 4 branches, iVTotFil is 25 and
                        ' the bar shows 25, 50, 75 and 100. The guard avoids dividing by zero, and
                        ' with no branches the walk below does not run.
                        iVTotFil = 100 / iTotReg
                        iVFil = 0
                    End If
                End With

                ' iNroRegistro counts the rows returned across all branches of this pass and is
                ' reset for every pass. It drives the early exit further down.
                iNroRegistro = 0
                With oFilial
                    .CodEmpresa = HSIS.CodEmpresa
                    .Habilitado = 9
                    .TotalSet = True
                    .MontaSet()
                    ' Walks each enabled branch. The selected-branch IN filter is combined with
                    ' mteNroFilial equal to the current branch, so a branch that was not selected
                    ' returns no rows but is still visited and counted for progress.
                    Do While .Retorno = 0

                        ' Pass 1 reads work accident and occupational disease history whose
                        ' absence type is flagged both for integration and for CAT. Candidates and
                        ' people whose last situation is '3' are excluded.
                        If iNorIndEv = 1 Then
                            sTran = "SELECT mteCodPessoa, mteNroMatrExterno, mteNomeExtenso, TIPO_PESSOA.*,"
                            sTran = sTran & " hacDataInicioAfast, hacTipoAfastamento"
                            sTran = sTran & " FROM MATRICULA_EXTERNA, PESSOA_FUNC, PESSOA_PESS, TIPO_PESSOA,"
                            sTran = sTran & " HIST_ACIDTRAB_DOENCA_OCUP, TIPO_AFASTAMENTO"
                            ' The company code is quoted with single quotes doubled. The branch
                            ' number is numeric and is placed inline.
                            sTran = sTran & " WHERE mteCodEmpresa = '" & Replace(oFilial.CodEmpresa, "'", "''") & "'"
                            sTran = sTran & " AND mteNroFilial = " & oFilial.NroFilial
                            sTran = sTran & " AND mteCodPessoa =  pesCodPessoa"
                            sTran = sTran & " AND mteCodPessoa =  pfuCodPessoa"
                            sTran = sTran & " AND pesTipoPessoa =  tppCodTipoPessoa"
                            sTran = sTran & " AND mteCodPessoa =  hacCodPessoa"
                            sTran = sTran & " AND hacTipoAfastamento =  tafTipoAfastamento"
                            sTran = sTran & " AND tafESIntegraESocial =  1"
                            sTran = sTran & " AND tafESContemplaCAT =  1"
                            sTran = sTran & " AND mteCandidato = 0"
                            sTran = sTran & " AND mteUltSituacao <> '3'"
                            ' Both bounds use the same day, so only histories starting on the
                            ' current day of the loop match. Each date of the interval is
                            ' therefore handled exactly once.
                            sTran = sTran & " AND hacDataInicioAfast >= " & CR77Lib.oLib.CR_FormatData(iVDaysEv, HSIS.BDClasse)
                            sTran = sTran & " AND hacDataInicioAfast <= " & CR77Lib.oLib.CR_FormatData(iVDaysEv, HSIS.BDClasse)
                        ElseIf iNorIndEv = 2 Then
                            ' The first pass of event 2 reads leave history with an integrated
                            ' absence type whose code lies between '01' and '40'. It takes only
                            ' leaves whose motive was never altered (hafESDtAltMotivo Is Null).
                            If iVPvez = 0 Then
                                sTran = "SELECT mteCodPessoa, mteNroMatrExterno, mteNomeExtenso, TIPO_PESSOA.*,"
                                sTran = sTran & " hafDataInicioAfast, hafTipoAfastamento, hafESEstIndEstabilidade, TIPO_AFASTAMENTO.*"
                                sTran = sTran & " FROM MATRICULA_EXTERNA, PESSOA_FUNC, PESSOA_PESS, TIPO_PESSOA,"
                                sTran = sTran & " HIST_AFASTAMENTO, TIPO_AFASTAMENTO"
                                sTran = sTran & " WHERE mteCodEmpresa = '" & Replace(oFilial.CodEmpresa, "'", "''") & "'"
                                sTran = sTran & " AND mteNroFilial = " & oFilial.NroFilial
                                sTran = sTran & " AND mteCodPessoa =  pesCodPessoa"
                                sTran = sTran & " AND mteCodPessoa =  pfuCodPessoa"
                                sTran = sTran & " AND pesTipoPessoa =  tppCodTipoPessoa"
                                sTran = sTran & " AND mteCodPessoa =  hafCodPessoa"
                                sTran = sTran & " AND hafTipoAfastamento =  tafTipoAfastamento"
                                sTran = sTran & " AND tafESIntegraESocial =  1"
                                sTran = sTran & " AND hafESIntegraESocial =  1"
                                ' The range compares text, not numbers: '07' passes, while '41'
                                ' and a one-character '5' fall outside because '5' sorts after
                                ' '40'.
                                sTran = sTran & " AND hafTipoAfastamento >=  '01'"
                                sTran = sTran & " AND hafTipoAfastamento <=  '40'"
                                sTran = sTran & " AND mteCandidato = 0"
                                sTran = sTran & " AND mteUltSituacao <> '3'"
                                sTran = sTran & " AND hafDataInicioAfast >= " & CR77Lib.oLib.CR_FormatData(iVDaysEv, HSIS.BDClasse)
                                sTran = sTran & " AND hafDataInicioAfast <= " & CR77Lib.oLib.CR_FormatData(iVDaysEv, HSIS.BDClasse)
                                sTran = sTran & " AND hafESDtAltMotivo Is Null"
                            Else
                                ' The second pass of event 2 reads situation periods with code '2'
                                ' or '02' that start on this day. No history row backs them; the
                                ' writer fills a fixed motive "15" for them.
                                sTran = "SELECT mteCodPessoa, mteNroMatrExterno, mteNomeExtenso, TIPO_PESSOA.*,"
                                sTran = sTran & " SITUACAO_PESSOA.*"
                                sTran = sTran & " FROM MATRICULA_EXTERNA, PESSOA_FUNC, PESSOA_PESS, TIPO_PESSOA,"
                                sTran = sTran & " SITUACAO_PESSOA"
                                sTran = sTran & " WHERE mteCodEmpresa = '" & Replace(oFilial.CodEmpresa, "'", "''") & "'"
                                sTran = sTran & " AND mteNroFilial = " & oFilial.NroFilial
                                sTran = sTran & " AND mteCodPessoa =  pesCodPessoa"
                                sTran = sTran & " AND mteCodPessoa =  pfuCodPessoa"
                                sTran = sTran & " AND pesTipoPessoa =  tppCodTipoPessoa"
                                sTran = sTran & " AND mteCodPessoa =  sitCodPessoa"
                                sTran = sTran & " AND (sitCodSituacao = '2' OR sitCodSituacao = '02')"
                                sTran = sTran & " AND mteCandidato = 0"
                                sTran = sTran & " AND mteUltSituacao <> '3'"
                                sTran = sTran & " AND sitDataInicio >= " & CR77Lib.oLib.CR_FormatData(iVDaysEv, HSIS.BDClasse)
                                sTran = sTran & " AND sitDataInicio <= " & CR77Lib.oLib.CR_FormatData(iVDaysEv, HSIS.BDClasse)
                            End If
                        ElseIf iNorIndEv = 3 Then
                            ' Event 3 uses the same query as the first pass of event 2, but keeps
                            ' only leaves whose motive was altered. The two opposite tests on
                            ' hafESDtAltMotivo send each leave start to either pass 2 or pass 3,
                            ' never both.
                            sTran = "SELECT mteCodPessoa, mteNroMatrExterno, mteNomeExtenso, TIPO_PESSOA.*,"
                            sTran = sTran & " hafDataInicioAfast, hafTipoAfastamento, hafESEstIndEstabilidade, TIPO_AFASTAMENTO.*"
                            sTran = sTran & " FROM MATRICULA_EXTERNA, PESSOA_FUNC, PESSOA_PESS, TIPO_PESSOA,"
                            sTran = sTran & " HIST_AFASTAMENTO, TIPO_AFASTAMENTO"
                            sTran = sTran & " WHERE mteCodEmpresa = '" & Replace(oFilial.CodEmpresa, "'", "''") & "'"
                            sTran = sTran & " AND mteNroFilial = " & oFilial.NroFilial
                            sTran = sTran & " AND mteCodPessoa =  pesCodPessoa"
                            sTran = sTran & " AND mteCodPessoa =  pfuCodPessoa"
                            sTran = sTran & " AND pesTipoPessoa =  tppCodTipoPessoa"
                            sTran = sTran & " AND mteCodPessoa =  hafCodPessoa"
                            sTran = sTran & " AND hafTipoAfastamento =  tafTipoAfastamento"
                            sTran = sTran & " AND tafESIntegraESocial =  1"
                            sTran = sTran & " AND hafESIntegraESocial =  1"
                            sTran = sTran & " AND hafTipoAfastamento >=  '01'"
                            sTran = sTran & " AND hafTipoAfastamento <=  '40'"
                            sTran = sTran & " AND mteCandidato = 0"
                            sTran = sTran & " AND mteUltSituacao <> '3'"
                            sTran = sTran & " AND hafDataInicioAfast >= " & CR77Lib.oLib.CR_FormatData(iVDaysEv, HSIS.BDClasse)
                            sTran = sTran & " AND hafDataInicioAfast <= " & CR77Lib.oLib.CR_FormatData(iVDaysEv, HSIS.BDClasse)
                            sTran = sTran & " AND Not hafESDtAltMotivo Is Null"
                        ElseIf iNorIndEv = 4 Then
                            ' The first pass of event 4 matches leaves whose return date is this
                            ' day. The second pass matches situation '2' or '02' periods whose end
                            ' date is this day.
                            If iVPvez2 = 0 Then
                                sTran = "SELECT mteCodPessoa, mteNroMatrExterno, mteNomeExtenso, TIPO_PESSOA.*,"
                                sTran = sTran & " hafDataInicioAfast, hafTipoAfastamento, hafESEstIndEstabilidade, TIPO_AFASTAMENTO.*"
                                sTran = sTran & " FROM MATRICULA_EXTERNA, PESSOA_FUNC, PESSOA_PESS, TIPO_PESSOA,"
                                sTran = sTran & " HIST_AFASTAMENTO, TIPO_AFASTAMENTO"
                                sTran = sTran & " WHERE mteCodEmpresa = '" & Replace(oFilial.CodEmpresa, "'", "''") & "'"
                                sTran = sTran & " AND mteNroFilial = " & oFilial.NroFilial
                                sTran = sTran & " AND mteCodPessoa =  pesCodPessoa"
                                sTran = sTran & " AND mteCodPessoa =  pfuCodPessoa"
                                sTran = sTran & " AND pesTipoPessoa =  tppCodTipoPessoa"
                                sTran = sTran & " AND mteCodPessoa =  hafCodPessoa"
                                sTran = sTran & " AND hafTipoAfastamento =  tafTipoAfastamento"
                                sTran = sTran & " AND tafESIntegraESocial =  1"
                                sTran = sTran & " AND hafESIntegraESocial =  1"
                                sTran = sTran & " AND hafTipoAfastamento >=  '01'"
                                sTran = sTran & " AND hafTipoAfastamento <=  '40'"
                                sTran = sTran & " AND mteCandidato = 0"
                                sTran = sTran & " AND mteUltSituacao <> '3'"
                                sTran = sTran & " AND hafDataRetorno >= " & CR77Lib.oLib.CR_FormatData(iVDaysEv, HSIS.BDClasse)
                                sTran = sTran & " AND hafDataRetorno <= " & CR77Lib.oLib.CR_FormatData(iVDaysEv, HSIS.BDClasse)
                            Else
                                sTran = "SELECT mteCodPessoa, mteNroMatrExterno, mteNomeExtenso, TIPO_PESSOA.*,"
                                sTran = sTran & " SITUACAO_PESSOA.*"
                                sTran = sTran & " FROM MATRICULA_EXTERNA, PESSOA_FUNC, PESSOA_PESS, TIPO_PESSOA,"
                                sTran = sTran & " SITUACAO_PESSOA"
                                sTran = sTran & " WHERE mteCodEmpresa = '" & Replace(oFilial.CodEmpresa, "'", "''") & "'"
                                sTran = sTran & " AND mteNroFilial = " & oFilial.NroFilial
                                sTran = sTran & " AND mteCodPessoa =  pesCodPessoa"
                                sTran = sTran & " AND mteCodPessoa =  pfuCodPessoa"
                                sTran = sTran & " AND pesTipoPessoa =  tppCodTipoPessoa"
                                sTran = sTran & " AND mteCodPessoa =  sitCodPessoa"
                                sTran = sTran & " AND (sitCodSituacao = '2' OR sitCodSituacao = '02')"
                                sTran = sTran & " AND mteCandidato = 0"
                                sTran = sTran & " AND mteUltSituacao <> '3'"
                                sTran = sTran & " AND sitDataFim >= " & CR77Lib.oLib.CR_FormatData(iVDaysEv, HSIS.BDClasse)
                                sTran = sTran & " AND sitDataFim <= " & CR77Lib.oLib.CR_FormatData(iVDaysEv, HSIS.BDClasse)
                            End If
                        End If

                        'Laço Filiais Selecionadas
                        '-----------------------------------------------------
                        If lstDados(0).SelCount > 0 Then
                            ' Appends the selected branches as one IN list. For example, branches
                            ' 3 and 8 give " AND mteNroFilial In (3,8)".
                            For j = 1 To VB6ArrayMethods.UBound6(iFilial, 1)
                                If j = 1 Then
                                    sTran = sTran & " AND mteNroFilial In (" & iFilial(j)
                                Else
                                    sTran = sTran & "," & iFilial(j)
                                End If
                            Next
                            sTran = sTran & ")"
                        End If

                        'Laço Lotação Selecionadas
                        '-----------------------------------------------------
                        If lstDados(1).SelCount > 0 Then
                            ' Lotação codes are quoted and have their quotes doubled. For example,
                            ' codes A1 and B'2 give " AND pfuCodLotacao In ('A1','B''2')".
                            For j = 1 To VB6ArrayMethods.UBound6(ListaLotOK, 1)
                                If j = 1 Then
                                    sTran = sTran & " AND pfuCodLotacao In ('" & Replace(ListaLotOK(j), "'", "''") & "'"
                                Else
                                    sTran = sTran & ",'" & Replace(ListaLotOK(j), "'", "''") & "'"
                                End If
                            Next j
                            sTran = sTran & ")"
                        End If

                        'Laço Tipos de Pessoa Selecionados
                        '-----------------------------------------------------
                        For j = 1 To VB6ArrayMethods.UBound6(ListaTipoPessoa, 1)
                            If j = 1 Then
                                sTran = sTran & " AND pesTipoPessoa In ('" & Replace(ListaTipoPessoa(j), "'", "''") & "'"
                            Else
                                sTran = sTran & ",'" & Replace(ListaTipoPessoa(j), "'", "''") & "'"
                            End If
                        Next j
                        sTran = sTran & ")"

                        'Laço Tipos de Matrícula Selecionados
                        '-----------------------------------------------------
                        If lstDados(3).SelCount > 0 Then
                            ' Person codes are numeric and placed inline, the same way as
                            ' branches.
                            For j = 1 To VB6ArrayMethods.UBound6(Matricula, 1)
                                If j = 1 Then
                                    sTran = sTran & " AND mteCodPessoa In (" & Matricula(j)
                                Else
                                    sTran = sTran & "," & Matricula(j)
                                End If
                            Next
                            sTran = sTran & ")"
                        End If

                        'Ordena e Executa SQL
                        '--------------------
                        sTran = sTran & " ORDER BY mteCodPessoa ASC"
                        ' Runs the assembled SQL on the shared connection. The rows are read in
                        ' person-code order through MoveNext.
                        tb_aux = HSIS.BDConexao.Execute(sTran, , 0)

                        ' An empty result skips straight to DesprezaReg, so the progress bar still
                        ' advances for this branch.
                        If tb_aux.EOF Then GoTo DesprezaReg

                        Do While Not tb_aux.EOF
                            ' Every returned row is counted, including rows skipped further down,
                            ' because the count is taken before any check.
                            iNroRegistro = iNroRegistro + 1

                            'UPGRADE_WARNING: Object oFilial.CodEmpresa may not have a default property. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
                            'UPGRADE_WARNING: Object tb_aux.Fields(). may not have a default property. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
                            With oCadPes
                                ' Loads the person into the shared oCadPes, both personal and
                                ' functional data. The writers later read CPF, PIS, name,
                                ' category, registration number, birth date and job from it. A
                                ' non-zero CR_oRetorno shows a message and moves to the next row.
                                .CR_iPessoaFisica = True
                                .CR_EEMCodEmpresa = oFilial.CodEmpresa
                                .CR_EEMCodPessoa = tb_aux.Fields("mteCodPessoa").Value
                                .CR_BuscaDadosPessoais()
                                .CR_BuscaDadosFuncionais()
                                If .CR_oRetorno Then
                                    VB6Methods.MsgBox6("Colaborador inexistente no cadastro! " & tb_aux.Fields("mteNroMatrExterno").Value & "-" & tb_aux.Fields("mteNomeExtenso").Value & " (Cód.Pessoa: " & tb_aux.Fields("mteCodPessoa").Value & ")", MsgBoxStyle.Critical, "Crítica")
                                    GoTo ProxPessoa
                                End If
                            End With

                            ' When iIdentifAmbiente is "2" and the link type is anything but 3 (a
                            ' null link type counts as 0), the person's CPF must pass
                            ' CR_f77VerificaCadeSocial. Otherwise the row is skipped without a
                            ' message.
                            If iIdentifAmbiente = "2" Then
                                If If(VB6VariantMethods.IsNull6(tb_aux.Fields("tppESTipoVinculo").Value), 0, tb_aux.Fields("tppESTipoVinculo").Value) <> 3 Then
                                    If Not CR77Lib.CR_f77VerificaCadeSocial(VB6SpecialMethods.ByVal6(oCadPes.CR_PFICPFNumeroDigito)) Then
                                        GoTo ProxPessoa
                                    End If
                                End If
                            End If

                            If iNorIndEv = 1 Then 'Gera doenca
                                'UPGRADE_WARNING: Object tb_aux.Fields(). may not have a default property. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
                                With oHstADO
                                    ' The accident history is loaded by person, start date and
                                    ' type. A non-zero Retorno means it was not found: a message
                                    ' is shown and the row is skipped.
                                    .CodPessoa = tb_aux.Fields("mteCodPessoa").Value
                                    .DataInicioAfast = tb_aux.Fields("hacDataInicioAfast").Value
                                    .TipoAfastamento = tb_aux.Fields("hacTipoAfastamento").Value
                                    .TotalSet = False
                                    .MontaSet()
                                    If .Retorno Then
                                        'UPGRADE_WARNING: Object tb_aux.Fields(). may not have a default property. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
                                        VB6Methods.MsgBox6("Comunicação de Acidente de Trabalho não encontrado! " & tb_aux.Fields("mteNroMatrExterno").Value & "-" & tb_aux.Fields("mteNomeExtenso").Value & " (Cód.Pessoa: " & tb_aux.Fields("mteCodPessoa").Value & ")", MsgBoxStyle.Critical, "Crítica")
                                        GoTo ProxPessoa
                                    End If
                                End With
                                ' Posiciona em SAU_CONSULTA
                                With oSauCslt
                                    'UPGRADE_WARNING: Object tb_aux.Fields(). may not have a default property. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
                                    .CodPessoa = tb_aux.Fields("mteCodPessoa").Value
                                    'UPGRADE_WARNING: Object tb_aux.Fields(). may not have a default property. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
                                    .DataAfastamento = tb_aux.Fields("hacDataInicioAfast").Value
                                    'UPGRADE_WARNING: Object tb_aux.Fields(). may not have a default property. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
                                    .TipoAfastamento = tb_aux.Fields("hacTipoAfastamento").Value
                                    .TotalSet = False
                                    ' Positions oSauCslt on the consultation for the same person,
                                    ' date and type. Its Retorno is not tested here; the writer
                                    ' tests it later and fills the medical fields only when it is
                                    ' 0.
                                    .MontaSetAfastamento()
                                End With
                            ElseIf iNorIndEv = 2 Then
                                ' The second pass of event 2 has no history row. Neither oHstAfa
                                ' nor oSauCslt is reloaded, and the writer uses fixed values for
                                ' that case.
                                If iVPvez = 0 Then
                                    'UPGRADE_WARNING: Object tb_aux.Fields(). may not have a default property. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
                                    With oHstAfa
                                        .CodPessoa = tb_aux.Fields("mteCodPessoa").Value
                                        .DataInicioAfast = tb_aux.Fields("hafDataInicioAfast").Value
                                        .TipoAfastamento = tb_aux.Fields("hafTipoAfastamento").Value
                                        .TotalSet = False
                                        .MontaSet()
                                        If .Retorno Then
                                            VB6Methods.MsgBox6("Afastamento não encontrado! " & tb_aux.Fields("mteNroMatrExterno").Value & "-" & tb_aux.Fields("mteNomeExtenso").Value & " (Cód.Pessoa: " & tb_aux.Fields("mteCodPessoa").Value & ")", MsgBoxStyle.Critical, "Crítica")
                                            GoTo ProxPessoa
                                        End If
                                    End With
                                    'Posiciona na SAU_Consulta para buscar CID
                                    With oSauCslt
                                        'UPGRADE_WARNING: Object tb_aux.Fields(). may not have a default property. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
                                        .CodPessoa = tb_aux.Fields("mteCodPessoa").Value
                                        'UPGRADE_WARNING: Object tb_aux.Fields(). may not have a default property. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
                                        .DataAfastamento = tb_aux.Fields("hafDataInicioAfast").Value
                                        'UPGRADE_WARNING: Object tb_aux.Fields(). may not have a default property. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
                                        .TipoAfastamento = tb_aux.Fields("hafTipoAfastamento").Value
                                        .TotalSet = False
                                        .MontaSetAfastamento()
                                    End With
                                End If
                            ElseIf iNorIndEv = 3 Then
                                'UPGRADE_WARNING: Object tb_aux.Fields(). may not have a default property. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
                                With oHstAfa
                                    .CodPessoa = tb_aux.Fields("mteCodPessoa").Value
                                    .DataInicioAfast = tb_aux.Fields("hafDataInicioAfast").Value
                                    .TipoAfastamento = tb_aux.Fields("hafTipoAfastamento").Value
                                    .TotalSet = False
                                    ' Event 3 loads the leave and its consultation the same way as
                                    ' the first pass of event 2. The altered-motive details are
                                    ' read from oHstAfa when the record is written.
                                    .MontaSet()
                                    If .Retorno Then
                                        VB6Methods.MsgBox6("Afastamento não encontrado! " & tb_aux.Fields("mteNroMatrExterno").Value & "-" & tb_aux.Fields("mteNomeExtenso").Value & " (Cód.Pessoa: " & tb_aux.Fields("mteCodPessoa").Value & ")", MsgBoxStyle.Critical, "Crítica")
                                        GoTo ProxPessoa
                                    End If
                                End With
                                'Posiciona na SAU_Consulta para buscar CID
                                With oSauCslt
                                    'UPGRADE_WARNING: Object tb_aux.Fields(). may not have a default property. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
                                    .CodPessoa = tb_aux.Fields("mteCodPessoa").Value
                                    'UPGRADE_WARNING: Object tb_aux.Fields(). may not have a default property. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
                                    .DataAfastamento = tb_aux.Fields("hafDataInicioAfast").Value
                                    'UPGRADE_WARNING: Object tb_aux.Fields(). may not have a default property. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
                                    .TipoAfastamento = tb_aux.Fields("hafTipoAfastamento").Value
                                    .TotalSet = False
                                    .MontaSetAfastamento()
                                End With
                            ElseIf iNorIndEv = 4 Then
                                If iVPvez2 = 0 Then
                                    'UPGRADE_WARNING: Object tb_aux.Fields(). may not have a default property. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
                                    With oHstAfa
                                        .CodPessoa = tb_aux.Fields("mteCodPessoa").Value
                                        .DataInicioAfast = tb_aux.Fields("hafDataInicioAfast").Value
                                        .TipoAfastamento = tb_aux.Fields("hafTipoAfastamento").Value
                                        .TotalSet = False
                                        ' The first pass of event 4 loads only the leave, for its
                                        ' return date. The return record has no medical fields, so
                                        ' no consultation is looked up.
                                        .MontaSet()
                                        If .Retorno Then
                                            VB6Methods.MsgBox6("Afastamento não encontrado! " & tb_aux.Fields("mteNroMatrExterno").Value & "-" & tb_aux.Fields("mteNomeExtenso").Value & " (Cód.Pessoa: " & tb_aux.Fields("mteCodPessoa").Value & ")", MsgBoxStyle.Critical, "Crítica")
                                            GoTo ProxPessoa
                                        End If
                                    End With
                                End If
                            End If

                            '--------------------
                            'Arquivo de Histórico (Detalhe)
                            '------------------------------
                            If iNorIndEv = 1 Then
                                With o77AcTrab
                                    ' Header fields of the S-2210 record. CodPessoa receives the
                                    ' external registration number, while chvIdentificacao
                                    ' receives the internal person code.
                                    .DataGeracao = DataCorrente
                                    .HoraGeracao = HoraCorrente
                                    .CodEmpresa = oFilial.CodEmpresa
                                    .NroFilial = oFilial.NroFilial
                                    .cpfTrab = oCadPes.CR_PFICPFNumeroDigito
                                    .nisTrab = oCadPes.CR_PFIPISNumeroDigito
                                    'UPGRADE_WARNING: Couldn't resolve default property of object tb_aux.Fields().Value. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
                                    .CodPessoa = tb_aux.Fields("mteNroMatrExterno").Value
                                    .chvIdentificacao = tb_aux.Fields("mteCodPessoa").Value
                                    ' Builds matricula according to iTipoMatricula. With type 3
                                    ' and person code 345, it is the company code followed by
                                    ' "000000000345".
                                    If iTipoMatricula = 1 Then 'Seq
                                        'UPGRADE_WARNING: Couldn't resolve default property of object tb_aux.Fields(). Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
                                        .matricula = tb_aux.Fields("mteNroMatrExterno").Value
                                    ElseIf iTipoMatricula = 2 Then 'Nro Registro
                                        .matricula = oCadPes.CR_PFFNroRegistro
                                    ElseIf iTipoMatricula = 3 Then 'Empresa + CodPessoa
                                        'UPGRADE_WARNING: Couldn't resolve default property of object tb_aux.Fields().Value. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
                                        .matricula = oFilial.CodEmpresa & VB6Methods.Format6(tb_aux.Fields("mteCodPessoa").Value, "000000000000", 0, 0)
                                    Else
                                        'UPGRADE_WARNING: Couldn't resolve default property of object tb_aux.Fields(). Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
                                        .matricula = CR77Lib.oModObj.CR_f77GetMatrESocial(tb_aux.Fields("mteCodPessoa"))
                                    End If
                                    .dtOcorrencia = oHstADO.DataInicioAfast
                                    ' "0 &" joins as text, so a category of "1" is stored as "01".
                                    .ESTipoCategoria = 0 & tb_aux.Fields("tppESTipoCategoria").Value
                                    .ESTipoVinculo = tb_aux.Fields("tppESTipoVinculo").Value
                                    ' Both interval dates come from the text boxes. DtGeracao is
                                    ' set to the final date of the interval.
                                    .DtInicioIntervGeracao = txeDataInicial.FormattedText
                                    .DtFinalIntervGeracao = txeDataFinal.FormattedText
                                    .DtGeracao = txeDataFinal.FormattedText
                                    .IndExportacao = "S"
                                    .Exportado = ""
                                    .Evento = "S-2210"
                                    .tpAmb = iIdentifAmbiente
                                    .procEmi = 1
                                    .verProc = "Mitadex_" & HSIS.VERSAO
                                    .tpRegistradorCAT = oHstADO.ESTpRegistrador
                                    .tpInscRegCAT = oHstADO.ESTpInscricaoRgCat
                                    .nrInscRegCAT = oHstADO.ESNrInscricaoRgCat
                                    .tpInscricao = Val(sTipoEmpresa)
                                    ' A type 1 company uses the full number only for the listed
                                    ' legal-nature codes. Any other code uses the first eight
                                    ' characters, so a 14-character number is cut to its first 8.
                                    ' Other company types always use the full number.
                                    If .tpInscricao = 1 Then
                                        Select Case sNatJuridica
                                            Case 1015, 1040, 1074, 1163
                                                .nrInscricao = sNrInEmpresa
                                            Case Else
                                                .nrInscricao = Strings.Left(sNrInEmpresa, 8)
                                        End Select
                                    Else
                                        .nrInscricao = sNrInEmpresa
                                    End If
                                    .nomeTrab = oCadPes.CR_EEMNomeExtenso
                                    .CodCateg = oCadPes.CR_PFUESCodCateg
                                    .dtNascto = oCadPes.CR_PFIDataNascimento
                                    .CodCargo = oCadPes.CR_PFFCodCargo
                                    'UPGRADE_WARNING: Couldn't resolve default property of object tb_aux.Fields(). Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
                                    .dtAcidente = tb_aux.Fields("hacDataInicioAfast")
                                    .HoraAcidente = oHstADO.HoraAcidente
                                    ' The stored hours worked before the accident are converted by
                                    ' ESO_Converte_Hora before they are written.
                                    .horasTrabAntesAcidente = CR77Lib.ESO_Converte_Hora(VB6SpecialMethods.ByVal6(oHstADO.NroHorasTrab))
                                    .tpAcidente = oHstADO.EspecifTipoAcidente
                                    .tpCat = oHstADO.TipoCAT
                                    ' CAT type 3 sets the death indicator to "S" and copies the
                                    ' death date. Any other type writes "N" and an empty date.
                                    If .tpCat = 3 Then
                                        .indCatObito = "S"
                                        .dtObito = oHstADO.DtObito
                                    Else
                                        .indCatObito = "N"
                                        .dtObito = ""
                                    End If
                                    If oHstADO.RegPolicial = 1 Then
                                        .indComunicPolicia = "S"
                                    Else
                                        .indComunicPolicia = "N"
                                    End If
                                    .codSitGeradora = oHstADO.ESCodSitGeradora
                                    .iniciatCAT = oHstADO.ESIniciativaCAT
                                    .Observacao1 = oHstADO.ESObservacao1
                                    ' The location type is the CR_fGetCodPteCarac value of the
                                    ' accident location code in table LOCACID. Val turns an empty
                                    ' or non-numeric result into 0.
                                    .tpLocal = Val(CR77Lib.oModObj.CR_fGetCodPteCarac("LOCACID", VB6SpecialMethods.ByVal6(oHstADO.CodLocalAcid), 0))
                                    ' Uses the free-text specific location when it is filled in.
                                    ' Otherwise it uses the description of the specific location
                                    ' code from table ESLCACID. Either one goes through
                                    ' ESO_Valida_Texto with a limit of 80.
                                    If oHstADO.EspLocAcid <> "" Then
                                        .descLocal = CR77Lib.ESO_Valida_Texto(VB6SpecialMethods.ByVal6(oHstADO.EspLocAcid), 80)
                                    Else
                                        .descLocal = CR77Lib.ESO_Valida_Texto(CR77Lib.oModObj.CR_fGetDescrCarac("ESLCACID", VB6SpecialMethods.ByVal6(oHstADO.CodEspLocAcid)), 80)
                                    End If
                                    .descLogradouro = CR77Lib.ESO_Valida_Texto(VB6SpecialMethods.ByVal6(oHstADO.ESDescLogradouro), 80)
                                    .nrLogradouroLocal = CR77Lib.ESO_Valida_Texto(VB6SpecialMethods.ByVal6(oHstADO.ESNrLogradouro), 10)
                                    .CodMunicipio = oHstADO.CodMunicipio
                                    .uf = CR77Lib.ESO_Valida_Texto(VB6SpecialMethods.ByVal6(oHstADO.EstadoAcid), 2)
                                    .cnpjLocalAcidente = CR77Lib.ESO_Valida_Texto(VB6SpecialMethods.ByVal6(oHstADO.CGCAcid), 14)
                                    .paisLocalAcid = oHstADO.CodPaisAcidente
                                    .codPostalLocalAcid = CR77Lib.ESO_Valida_Texto(VB6SpecialMethods.ByVal6(oHstADO.CodPostalAcidente), 12)
                                    ' When the consultation was found, the medical fields come
                                    ' from it. Otherwise every one of them is blanked, so values
                                    ' left in the shared writer by the previous person are not
                                    ' carried over. In both cases Observacao1, first set from the
                                    ' history, is replaced.
                                    If oSauCslt.Retorno = 0 Then
                                        .codCNES = CR77Lib.ESO_Valida_Texto(VB6SpecialMethods.ByVal6(oSauCslt.ESCodCNES), 7)
                                        .dtAtendimento = oSauCslt.DataConsulta
                                        .hrAtendimento = oSauCslt.HoraConsulta
                                        If oSauCslt.Internação = 1 Then
                                            .indInternacao = "S"
                                        Else
                                            .indInternacao = "N"
                                        End If
                                        .durTratamento = oSauCslt.NroDiasAfastamento
                                        If oSauCslt.Afastamento = 1 Then
                                            .indAfastamento = "S"
                                        Else
                                            .indAfastamento = "N"
                                        End If
                                        ' dscLesao takes the text before the first dash of the
                                        ' consultation's Motivo; for example "A1-B" gives "A1". It
                                        ' is empty when there is no dash or the dash comes first.
                                        If Trim(oSauCslt.Motivo) <> "" Then
                                            j = InStr(Trim(oSauCslt.Motivo), "-")
                                            If j > 1 Then
                                                .dscLesao = Mid(oSauCslt.Motivo, 1, j - 1)
                                            Else
                                                .dscLesao = ""
                                            End If
                                        Else
                                            .dscLesao = ""
                                        End If
                                        .descLesao1 = CR77Lib.ESO_Valida_Texto(Strings.Left(oSauCslt.DescComplLesao, 200), 200)
                                        .diagProvavel1 = CR77Lib.ESO_Valida_Texto(Strings.Left(oSauCslt.Diagnostico, 100), 100)
                                        .codCID = CR77Lib.ESO_Valida_Texto(CR77Lib.oModObj.CR_f77GetCodCid(tb_aux.Fields("mteCodPessoa").Value, CR77Lib.P_EmpExMed, oSauCslt.DataConsulta, oSauCslt.HoraConsulta), 5)
                                        .Observacao1 = CR77Lib.ESO_Valida_Texto(VB6SpecialMethods.ByVal6(oSauCslt.Observacao), 255)
                                        .nomeMedico = CR77Lib.ESO_Valida_Texto(CR77Lib.oModObj.CR_fGetNomeMedico(CR77Lib.P_EmpExMed, CShort(oSauCslt.CodMedico)), 60)
                                        .ideOC = CR77Lib.oModObj.CR_f77GetTpProfisional(CR77Lib.P_EmpExMed, CShort(oSauCslt.CodMedico))
                                        ' A professional type of 4 is stored as 3. All other
                                        ' values pass through unchanged.
                                        Select Case .ideOC
                                            Case 4
                                                .ideOC = 3
                                        End Select
                                        .nrCRM = CR77Lib.oModObj.CR_f77GetNrCrmMedico(CR77Lib.P_EmpExMed, CShort(oSauCslt.CodMedico))
                                        .ufCRM = CR77Lib.oModObj.CR_f77GetUfCrmMedico(CR77Lib.P_EmpExMed, CShort(oSauCslt.CodMedico))
                                    Else
                                        .codCNES = ""
                                        .dtAtendimento = ""
                                        .hrAtendimento = ""
                                        .indInternacao = ""
                                        .durTratamento = 0
                                        .indAfastamento = ""
                                        .dscLesao = ""
                                        .descLesao1 = ""
                                        .diagProvavel1 = ""
                                        .codCID = ""
                                        .Observacao1 = ""
                                        .Observacao2 = ""
                                        .Observacao3 = ""
                                        .Observacao4 = ""
                                        .Observacao1 = ""
                                        .nomeMedico = ""
                                        .ideOC = 0
                                        .nrCRM = ""
                                        .ufCRM = ""
                                    End If
                                    .dtCatOrigem = oHstADO.ESDtCatOrigem
                                    .nrCatOrigem = oHstADO.ESNrCatOrigem
                                    ' BuscaRetificacao returns whether a previously generated
                                    ' record exists. The code then reads iTpRetificacao and
                                    ' StrNrRecibo as the type and receipt of that record.
                                    Ret25 = .BuscaRetificacao(iTpRetificacao, StrNrRecibo)
                                    ' There are three outcomes. If a record exists and opRet(1) is
                                    ' set, the record is a retification (2) with the old receipt
                                    ' when the CAT type matches, or a new record (1) when it does
                                    ' not. If a record exists but opRet(1) is not set, the person
                                    ' is skipped. If none exists, it is a new record with no
                                    ' receipt.
                                    If Ret25 And opRet(1).Value Then 'Procuando registros a retificar
                                        If iTpRetificacao = .tpCat Then
                                            .indRetificacao = 2
                                            .nrRecibo = StrNrRecibo
                                        Else
                                            .indRetificacao = 1
                                            .nrRecibo = ""
                                        End If
                                        ' For CAT types 2 and 3 with no origin CAT number, the
                                        ' receipt of an earlier type 1 record becomes the origin
                                        ' number.
                                        If .tpCat = 2 Or .tpCat = 3 Then
                                            If .nrCatOrigem = "" And iTpRetificacao = 1 Then
                                                .nrCatOrigem = StrNrRecibo
                                            End If
                                        End If
                                    Else
                                        If Ret25 Then
                                            GoTo ProxPessoa
                                        End If
                                        .indRetificacao = 1
                                        .nrRecibo = ""
                                    End If
                                    ' nrInscricao and Evento must already be set before this
                                    ' point, because idEvento is derived from the company type,
                                    ' the inscription number and the event code. The record is
                                    ' then saved as the last step.
                                    .ExcluiVinc()
                                    .BuscaChave()
                                    .nrReciboRetorno = ""
                                    .idEvento = CR77Lib.oModObj.CR_f77GetIdEvento(CShort(Val(sTipoEmpresa)), .nrInscricao, VB6SpecialMethods.ByVal6(.Evento))
                                    .nrReciboRetorno = ""
                                    .Salva(1)
                                    ' The S-2210 counter is increased only after Salva returns.
                                    iNrGeraReg = iNrGeraReg + 1
                                End With

                                ' Salvando agente causador e local atingido
                                ReDim LocalAtingido(0)
                                ReDim AgCauAcid(0)

                                j = 0
                                iPosI = 1
                                iNroCol = 0
                                For j = 1 To 1000
                                    ' Scans the four joined body-part fields character by
                                    ' character, up to position 1000. Each "&" closes one segment.
                                    If Mid(oHstADO.LocalAtingido & oHstADO.LocalAtingido1 & oHstADO.LocalAtingido2 & oHstADO.LocalAtingido3, j, 1) = "&" Then
                                        sAcTrab = Mid(oHstADO.LocalAtingido & oHstADO.LocalAtingido1 & oHstADO.LocalAtingido2 & oHstADO.LocalAtingido3, iPosI, j - iPosI)
                                        i = InStr(sAcTrab, "-")
                                        If i Then
                                            iNroCol = iNroCol + 1
                                            ReDim Preserve LocalAtingido(iNroCol)
                                            ReDim Preserve AgCauAcid(iNroCol)

                                            ' Traces a segment such as ABC(xxxxxE)-text. The text
                                            ' before the dash is ABC(xxxxxE); the part before "("
                                            ' is the body-part code ABC; reading resumes six
                                            ' characters after the "(", which skips it and the
                                            ' next five; and the text up to ")" gives the side
                                            ' letters E.
                                            sACChave = Mid(sAcTrab, 1, i - 1)
                                            i = InStr(sACChave, "(")
                                            LocalAtingido(iNroCol) = Mid(sACChave, 1, i - 1)
                                            sACChave = Mid(sACChave, i + 6)
                                            i = InStr(sACChave, ")")
                                            AgCauAcid(iNroCol) = Mid(sACChave, 1, i - 1)
                                        End If
                                        ' The next segment starts just after the "&". Text after
                                        ' the last "&" or beyond position 1000 is never read, and
                                        ' a segment without a dash is dropped.
                                        iPosI = j + 1
                                    End If
                                Next

                                ReDim AgCaus(0)
                                ' An AcidDoenca value of 2 takes the disease agent fields; any
                                ' other value takes the accident agent fields. Both use the same
                                ' "&" scan and keep the text before each dash, so "A01-x&B02-y&"
                                ' gives A01 and B02.
                                If oHstADO.AcidDoenca <> 2 Then
                                    j = 0
                                    iPosI = 1
                                    iNroCol = 0
                                    For j = 1 To 1000
                                        If Mid(oHstADO.AgCauAcid & oHstADO.AgCauAcid1 & oHstADO.AgCauAcid2 & oHstADO.AgCauAcid3, j, 1) = "&" Then
                                            sAcTrab = Mid(oHstADO.AgCauAcid & oHstADO.AgCauAcid1 & oHstADO.AgCauAcid2 & oHstADO.AgCauAcid3, iPosI, j - iPosI)
                                            i = InStr(sAcTrab, "-")
                                            If i Then
                                                iNroCol = iNroCol + 1
                                                ReDim Preserve AgCaus(iNroCol)
                                                AgCaus(iNroCol) = Mid(sAcTrab, 1, i - 1)
                                            End If
                                            iPosI = j + 1
                                        End If
                                    Next
                                Else
                                    j = 0
                                    iPosI = 1
                                    iNroCol = 0
                                    For j = 1 To 1000
                                        If Mid(oHstADO.AgCauDoe & oHstADO.AgCauDoe1 & oHstADO.AgCauDoe2 & oHstADO.AgCauDoe3, j, 1) = "&" Then
                                            sAcTrab = Mid(oHstADO.AgCauDoe & oHstADO.AgCauDoe1 & oHstADO.AgCauDoe2 & oHstADO.AgCauDoe3, iPosI, j - iPosI)
                                            i = InStr(sAcTrab, "-")
                                            If i Then
                                                iNroCol = iNroCol + 1
                                                ReDim Preserve AgCaus(iNroCol)
                                                AgCaus(iNroCol) = Mid(sAcTrab, 1, i - 1)
                                            End If
                                            iPosI = j + 1
                                        End If
                                    Next
                                End If

                                ' Writes one body-part row per parsed entry. The side letters map
                                ' to lateralidade as "E" to 1, "D" to 2 and "ED" to 3, and
                                ' anything else, including an empty value, to 0.
                                For j = 1 To VB6ArrayMethods.UBound6(LocalAtingido, 1)
                                    With o77AcTrabPAtg
                                        .DataGeracao = DataCorrente
                                        .HoraGeracao = HoraCorrente
                                        .CodEmpresa = oFilial.CodEmpresa
                                        .NroFilial = oFilial.NroFilial
                                        .cpfTrab = oCadPes.CR_PFICPFNumeroDigito
                                        .nisTrab = oCadPes.CR_PFIPISNumeroDigito
                                        'UPGRADE_WARNING: Couldn't resolve default property of object tb_aux.Fields().Value. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
                                        .CodPessoa = tb_aux.Fields("mteCodPessoa").Value 'CodPessoa
                                        .chvIdentificacao = tb_aux.Fields("mteCodPessoa").Value
                                        .DtOcorrencia = oHstADO.DataInicioAfast
                                        'UPGRADE_WARNING: Couldn't resolve default property of object tb_aux.Fields(). Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
                                        .matricula = tb_aux.Fields("mteNroMatrExterno").Value
                                        .codParteAtingida = LocalAtingido(j)
                                        Select Case AgCauAcid(j)
                                            Case "E"
                                                .lateralidade = 1
                                            Case "D"
                                                .lateralidade = 2
                                            Case "ED"
                                                .lateralidade = 3
                                            Case Else
                                                .lateralidade = 0
                                        End Select
                                        ' The body-part name is the LOCALATG description of its
                                        ' code.
                                        .nomeParteAtingida = CR77Lib.oModObj.CR_fGetDescrCarac("LOCALATG", VB6SpecialMethods.ByVal6(.codParteAtingida))
                                        .BuscaChave()
                                        .Salva(1)
                                    End With
                                Next

                                ' Writes one agent row per parsed code. The name table, AGCAUAC or
                                ' AGCAUDC, is chosen by the same AcidDoenca test used during
                                ' parsing.
                                For j = 1 To VB6ArrayMethods.UBound6(AgCaus, 1)
                                    With o77AcTrabAgCaus
                                        .DataGeracao = DataCorrente
                                        .HoraGeracao = HoraCorrente
                                        .CodEmpresa = oFilial.CodEmpresa
                                        .NroFilial = oFilial.NroFilial
                                        .cpfTrab = oCadPes.CR_PFICPFNumeroDigito
                                        .nisTrab = oCadPes.CR_PFIPISNumeroDigito
                                        'UPGRADE_WARNING: Couldn't resolve default property of object tb_aux.Fields().Value. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
                                        .CodPessoa = tb_aux.Fields("mteCodPessoa").Value 'CodPessoa
                                        .chvIdentificacao = tb_aux.Fields("mteCodPessoa").Value
                                        .DtOcorrencia = oHstADO.DataInicioAfast
                                        'UPGRADE_WARNING: Couldn't resolve default property of object tb_aux.Fields(). Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
                                        .matricula = tb_aux.Fields("mteNroMatrExterno").Value
                                        .codAgenteCausador = AgCaus(j)

                                        If oHstADO.AcidDoenca <> 2 Then
                                            .nomeAgenteCausador = CR77Lib.oModObj.CR_fGetDescrCarac("AGCAUAC", VB6SpecialMethods.ByVal6(.codAgenteCausador))
                                        Else
                                            .nomeAgenteCausador = CR77Lib.oModObj.CR_fGetDescrCarac("AGCAUDC", VB6SpecialMethods.ByVal6(.codAgenteCausador))
                                        End If
                                        .BuscaChave()
                                        .Salva(1)
                                    End With
                                Next

                            ElseIf iNorIndEv = 2 Or iNorIndEv = 3 Or iNorIndEv = 4 Then

                                ' One shared writer serves events 2, 3 and 4, and all of them
                                ' write event "S-2230". TpOcrAfast is set to 1, 2 or 3 below to
                                ' tell the cases apart.
                                With o77AfTemp
                                    .DataGeracao = DataCorrente
                                    .HoraGeracao = HoraCorrente
                                    .CodEmpresa = oFilial.CodEmpresa
                                    .NroFilial = oFilial.NroFilial
                                    .cpfTrab = oCadPes.CR_PFICPFNumeroDigito
                                    .nisTrab = oCadPes.CR_PFIPISNumeroDigito
                                    'UPGRADE_WARNING: Couldn't resolve default property of object tb_aux.Fields().Value. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
                                    .CodPessoa = tb_aux.Fields("mteNroMatrExterno").Value
                                    .chvIdentificacao = tb_aux.Fields("mteCodPessoa").Value

                                    If iTipoMatricula = 1 Then 'Seq
                                        'UPGRADE_WARNING: Couldn't resolve default property of object tb_aux.Fields(). Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
                                        .matricula = tb_aux.Fields("mteNroMatrExterno").Value
                                    ElseIf iTipoMatricula = 2 Then 'Nro Registro
                                        .matricula = oCadPes.CR_PFFNroRegistro
                                    ElseIf iTipoMatricula = 3 Then 'Empresa + CodPessoa
                                        'UPGRADE_WARNING: Couldn't resolve default property of object tb_aux.Fields().Value. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
                                        .matricula = oFilial.CodEmpresa & VB6Methods.Format6(tb_aux.Fields("mteCodPessoa").Value, "000000000000", 0, 0)
                                    Else
                                        'UPGRADE_WARNING: Couldn't resolve default property of object tb_aux.Fields(). Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
                                        .matricula = CR77Lib.oModObj.CR_f77GetMatrESocial(tb_aux.Fields("mteCodPessoa"))
                                    End If

                                    .ESTipoCategoria = 0 & tb_aux.Fields("tppESTipoCategoria").Value
                                    .ESTipoVinculo = tb_aux.Fields("tppESTipoVinculo").Value
                                    .DtInicioIntervGeracao = txeDataInicial.FormattedText
                                    .DtFinalIntervGeracao = txeDataFinal.FormattedText
                                    .DtGeracao = txeDataFinal.FormattedText
                                    .IndExportacao = "S"
                                    .Exportado = ""
                                    .Evento = "S-2230"
                                    .tpAmb = iIdentifAmbiente
                                    .procEmi = 1
                                    .verProc = "Mitadex_" & HSIS.VERSAO
                                    .tpInscricao = Val(sTipoEmpresa)
                                    If .tpInscricao = 1 Then
                                        Select Case sNatJuridica
                                            Case 1015, 1040, 1074, 1163
                                                .nrInscricao = sNrInEmpresa
                                            Case Else
                                                .nrInscricao = Strings.Left(sNrInEmpresa, 8)
                                        End Select
                                    Else
                                        .nrInscricao = sNrInEmpresa
                                    End If

                                    .nomeTrab = oCadPes.CR_EEMNomeExtenso
                                    ' The category code is filled only for link type 3; every
                                    ' other link type gets an empty value.
                                    If tb_aux.Fields("tppESTipoVinculo").Value = 3 Then
                                        .codCateg = oCadPes.CR_PFUESCodCateg
                                    Else
                                        .codCateg = ""
                                    End If

                                    ' Blanks every optional field before the case-specific
                                    ' assignments, so nothing left by the previous person or event
                                    ' survives in the shared writer.
                                    .dtAfastamento = ""
                                    .codMotAfastamento = ""
                                    .infoMesmoMtv = ""
                                    .tpAcidenteTransito = 0
                                    .observacaoAf1 = ""
                                    .observacaoAf2 = ""
                                    .observacaoAf3 = ""
                                    .observacaoAf4 = ""
                                    .qtdDiasAfastamento = 0
                                    .codCID = ""
                                    .nomeMedico = ""
                                    .ideOC = 0
                                    .nrCRM = ""
                                    .ufCRM = ""
                                    .cnpjCessionario = ""
                                    .infoOnus = 0
                                    .cnpjSindicato = ""
                                    .infoOnusRemuneracao = 0
                                    .RetifOrigRetif = 0
                                    .RetifTpProc = 0
                                    .RetifNrProc = ""
                                    .dtRetorno = ""
                                    .codMotAfastamentoRet = ""

                                    If iNorIndEv = 2 Then
                                        If iVPvez = 0 Then
                                            .DtOcorrencia = tb_aux.Fields("hafDataInicioAfast")
                                            .CodMotivo = tb_aux.Fields("tafESCodESocial").Value
                                            .TpOcrAfast = 1
                                            .dtAfastamento = tb_aux.Fields("hafDataInicioAfast")
                                            ' '"" &' turns a null code into an empty text before
                                            ' the comparison. For motives "01" and "03",
                                            ' infoMesmoMtv is "S" only when the stability flag is
                                            ' not null and equals 1. Every other motive writes
                                            ' "N".
                                            If "" & tb_aux.Fields("tafESCodESocial").Value = "01" Then
                                                .codMotAfastamento = "01"

                                                If Not VB6VariantMethods.IsNull6(tb_aux.Fields("hafESEstIndEstabilidade").Value) AndAlso tb_aux.Fields("hafESEstIndEstabilidade").Value = 1 Then
                                                    .infoMesmoMtv = "S"
                                                Else
                                                    .infoMesmoMtv = "N"
                                                End If
                                            ElseIf "" & tb_aux.Fields("tafESCodESocial").Value = "03" Then
                                                .codMotAfastamento = "03"

                                                If Not VB6VariantMethods.IsNull6(tb_aux.Fields("hafESEstIndEstabilidade").Value) AndAlso tb_aux.Fields("hafESEstIndEstabilidade").Value = 1 Then
                                                    .infoMesmoMtv = "S"
                                                Else
                                                    .infoMesmoMtv = "N"
                                                End If
                                            Else
                                                .codMotAfastamento = "" & tb_aux.Fields("tafESCodESocial").Value
                                                .infoMesmoMtv = "N"
                                            End If

                                            .tpAcidenteTransito = oHstAfa.ESTpAcidenteTransito
                                            .observacaoAf1 = CR77Lib.ESO_Valida_Texto(VB6SpecialMethods.ByVal6(oHstAfa.Observacao), 255)
                                            .observacaoAf2 = ""
                                            .observacaoAf3 = ""
                                            .observacaoAf4 = ""

                                            ' Same medical block as in S-2210, except that the CRM
                                            ' number goes through ESO_Valida_Texto with a limit of
                                            ' 14.
                                            If oSauCslt.Retorno = 0 Then
                                                .qtdDiasAfastamento = oSauCslt.NroDiasAfastamento
                                                .codCID = CR77Lib.ESO_Valida_Texto(CR77Lib.oModObj.CR_f77GetCodCid(tb_aux.Fields("mteCodPessoa").Value, CR77Lib.P_EmpExMed, oSauCslt.DataConsulta, oSauCslt.HoraConsulta), 5)
                                                .nomeMedico = CR77Lib.ESO_Valida_Texto(CR77Lib.oModObj.CR_fGetNomeMedico(CR77Lib.P_EmpExMed, CShort(oSauCslt.CodMedico)), 60)
                                                .ideOC = CR77Lib.oModObj.CR_f77GetTpProfisional(CR77Lib.P_EmpExMed, CShort(oSauCslt.CodMedico))
                                                Select Case .ideOC
                                                    Case 4
                                                        .ideOC = 3
                                                End Select
                                                .nrCRM = CR77Lib.ESO_Valida_Texto(CR77Lib.oModObj.CR_f77GetNrCrmMedico(CR77Lib.P_EmpExMed, CShort(oSauCslt.CodMedico)), 14)
                                                .ufCRM = CR77Lib.oModObj.CR_f77GetUfCrmMedico(CR77Lib.P_EmpExMed, CShort(oSauCslt.CodMedico))
                                            Else
                                                .qtdDiasAfastamento = 0
                                                .codCID = ""
                                                .nomeMedico = ""
                                                .ideOC = 0
                                                .nrCRM = ""
                                                .ufCRM = ""
                                            End If

                                            ' The cession and union data, with their onus
                                            ' indicators, are copied from the leave history.
                                            .cnpjCessionario = oHstAfa.ESCessaoCNPJCessionario
                                            .infoOnus = oHstAfa.ESCessaoInfoOnus
                                            .cnpjSindicato = oHstAfa.ESMSindCNPJSindicato
                                            .infoOnusRemuneracao = oHstAfa.ESMSindInfoOnus
                                        Else
                                            ' A situation-based leave gets motive "15" and its
                                            ' start date from the situation. All optional and
                                            ' medical fields stay blank.
                                            .DtOcorrencia = tb_aux.Fields("sitDatainicio")
                                            .CodMotivo = "15"
                                            .dtAfastamento = tb_aux.Fields("sitDatainicio")
                                            .codMotAfastamento = "15"
                                            .infoMesmoMtv = "N"
                                            .TpOcrAfast = 1
                                            .tpAcidenteTransito = 0
                                            .observacaoAf1 = ""
                                            .observacaoAf2 = ""
                                            .observacaoAf3 = ""
                                            .observacaoAf4 = ""
                                            .qtdDiasAfastamento = 0
                                            .codCID = ""
                                            .nomeMedico = ""
                                            .ideOC = 0
                                            .nrCRM = ""
                                            .ufCRM = ""
                                            .cnpjCessionario = ""
                                            .infoOnus = 0
                                            .cnpjSindicato = ""
                                            .infoOnusRemuneracao = 0
                                        End If

                                        ' Same three outcomes as in S-2210, without the type
                                        ' comparison. A record that exists with opRet(1) set
                                        ' becomes a retification (2) with the old receipt; one
                                        ' that exists without opRet(1) skips the person; a missing
                                        ' one becomes new (1).
                                        Ret25 = .BuscaRetificacao(StrNrRecibo)
                                        If Ret25 And opRet(1).Value Then 'Procuando registros a retificar
                                            .indRetificacao = 2
                                            .nrRecibo = StrNrRecibo
                                        Else
                                            If Ret25 Then
                                                GoTo ProxPessoa
                                            End If
                                            .indRetificacao = 1
                                            .nrRecibo = ""
                                        End If
                                        .ExcluiVinc()
                                        .BuscaChave()
                                        .nrReciboRetorno = ""
                                        .idEvento = CR77Lib.oModObj.CR_f77GetIdEvento(CShort(Val(sTipoEmpresa)), .nrInscricao, VB6SpecialMethods.ByVal6(.Evento))
                                        iNrGeraEsoc = iNrGeraEsoc + 1
                                        .nrReciboRetorno = ""
                                        .Salva(1) 'Afastamento
                                    ElseIf iNorIndEv = 3 Then
                                        ' A motive alteration takes its dates from the loaded
                                        ' leave history and uses occurrence type 2.
                                        .DtOcorrencia = oHstAfa.DataInicioAfast
                                        .CodMotivo = tb_aux.Fields("tafESCodESocial").Value
                                        .TpOcrAfast = 2
                                        .dtAfastamento = oHstAfa.DataInicioAfast

                                        If "" & tb_aux.Fields("tafESCodESocial").Value = "01" Then
                                            .codMotAfastamento = "01"

                                            If Not VB6VariantMethods.IsNull6(tb_aux.Fields("hafESEstIndEstabilidade").Value) AndAlso tb_aux.Fields("hafESEstIndEstabilidade").Value = 1 Then
                                                .infoMesmoMtv = "S"
                                            Else
                                                .infoMesmoMtv = "N"
                                            End If
                                        ElseIf "" & tb_aux.Fields("tafESCodESocial").Value = "03" Then
                                            .codMotAfastamento = "03"

                                            If Not VB6VariantMethods.IsNull6(tb_aux.Fields("hafESEstIndEstabilidade").Value) AndAlso tb_aux.Fields("hafESEstIndEstabilidade").Value = 1 Then
                                                .infoMesmoMtv = "S"
                                            Else
                                                .infoMesmoMtv = "N"
                                            End If
                                        Else
                                            .codMotAfastamento = "" & tb_aux.Fields("tafESCodESocial").Value
                                            .infoMesmoMtv = "N"
                                        End If

                                        .tpAcidenteTransito = oHstAfa.ESTpAcidenteTransito
                                        .observacaoAf1 = CR77Lib.ESO_Valida_Texto(VB6SpecialMethods.ByVal6(oHstAfa.Observacao), 255)
                                        .observacaoAf2 = ""
                                        .observacaoAf3 = ""
                                        .observacaoAf4 = ""

                                        If oSauCslt.Retorno = 0 Then
                                            .qtdDiasAfastamento = oSauCslt.NroDiasAfastamento
                                            .codCID = CR77Lib.ESO_Valida_Texto(CR77Lib.oModObj.CR_f77GetCodCid(tb_aux.Fields("mteCodPessoa").Value, CR77Lib.P_EmpExMed, oSauCslt.DataConsulta, oSauCslt.HoraConsulta), 5)
                                            .nomeMedico = CR77Lib.ESO_Valida_Texto(CR77Lib.oModObj.CR_fGetNomeMedico(CR77Lib.P_EmpExMed, CShort(oSauCslt.CodMedico)), 60)
                                            .ideOC = CR77Lib.oModObj.CR_f77GetTpProfisional(CR77Lib.P_EmpExMed, CShort(oSauCslt.CodMedico))
                                            Select Case .ideOC
                                                Case 4
                                                    .ideOC = 3
                                            End Select
                                            .nrCRM = CR77Lib.ESO_Valida_Texto(CR77Lib.oModObj.CR_f77GetNrCrmMedico(CR77Lib.P_EmpExMed, CShort(oSauCslt.CodMedico)), 14)
                                            .ufCRM = CR77Lib.oModObj.CR_f77GetUfCrmMedico(CR77Lib.P_EmpExMed, CShort(oSauCslt.CodMedico))
                                        Else
                                            .qtdDiasAfastamento = 0
                                            .codCID = ""
                                            .nomeMedico = ""
                                            .ideOC = 0
                                            .nrCRM = ""
                                            .ufCRM = ""
                                        End If

                                        .cnpjCessionario = oHstAfa.ESCessaoCNPJCessionario
                                        .infoOnus = oHstAfa.ESCessaoInfoOnus
                                        .cnpjSindicato = oHstAfa.ESMSindCNPJSindicato
                                        .infoOnusRemuneracao = oHstAfa.ESMSindInfoOnus

                                        .RetifOrigRetif = oHstAfa.ESOrigemAltMotivo '11 - Por ordem judicial 21 - Por decisão administrativa
                                        ' The process type is looked up from the alteration
                                        ' process number, which is then stored as well.
                                        .RetifTpProc = CR77Lib.oModObj.CR_f77GetTpProcesso(HSIS.CodEmpresa, oHstAfa.ESNroProcessoAlt)
                                        .RetifNrProc = oHstAfa.ESNroProcessoAlt

                                        ' Uses the separate BuscaRetificacaoAltMotivo search for
                                        ' earlier alteration records, with the same three outcomes
                                        ' as above.
                                        Ret25 = .BuscaRetificacaoAltMotivo(StrNrRecibo)
                                        If Ret25 And opRet(1).Value Then 'Procuando registros a retificar
                                            .indRetificacao = 2
                                            .nrRecibo = StrNrRecibo
                                        Else
                                            If Ret25 Then
                                                GoTo ProxPessoa
                                            End If
                                            .indRetificacao = 1
                                            .nrRecibo = ""
                                        End If
                                        .ExcluiVinc()
                                        .BuscaChave()
                                        .nrReciboRetorno = ""
                                        .idEvento = CR77Lib.oModObj.CR_f77GetIdEvento(CShort(Val(sTipoEmpresa)), .nrInscricao, VB6SpecialMethods.ByVal6(.Evento))
                                        iNrGeraEsoc = iNrGeraEsoc + 1 'Alteração de motivo
                                        .nrReciboRetorno = ""
                                        .Salva(1)
                                    ElseIf iNorIndEv = 4 Then
                                        ' A return uses occurrence type 3. The first pass takes
                                        ' the return date and motive from the history; the second
                                        ' pass takes the situation end date and the fixed motive
                                        ' "15".
                                        If iVPvez2 = 0 Then
                                            .DtOcorrencia = oHstAfa.DataRetorno
                                            .CodMotivo = tb_aux.Fields("tafESCodESocial").Value
                                            .dtRetorno = oHstAfa.DataRetorno
                                            .codMotAfastamentoRet = tb_aux.Fields("tafESCodESocial").Value
                                            .TpOcrAfast = 3
                                        Else
                                            .DtOcorrencia = tb_aux.Fields("sitDataFim")
                                            .CodMotivo = "15"
                                            .dtRetorno = tb_aux.Fields("sitDataFim")
                                            .codMotAfastamentoRet = "15"
                                            .TpOcrAfast = 3
                                        End If

                                        Ret25 = .BuscaRetificacao(StrNrRecibo)
                                        If Ret25 And opRet(1).Value Then 'Procuando registros a retificar
                                            .indRetificacao = 2
                                            .nrRecibo = StrNrRecibo
                                        Else
                                            If Ret25 Then
                                                GoTo ProxPessoa
                                            End If
                                            .indRetificacao = 1
                                            .nrRecibo = ""
                                        End If
                                        .ExcluiVinc()
                                        .BuscaChave()
                                        .nrReciboRetorno = ""
                                        .idEvento = CR77Lib.oModObj.CR_f77GetIdEvento(CShort(Val(sTipoEmpresa)), .nrInscricao, VB6SpecialMethods.ByVal6(.Evento))
                                        iNrGeraEsoc = iNrGeraEsoc + 1 'Retornos
                                        .Salva(1)
                                    End If
                                End With
                            End If
' Every skipped row arrives here. Only the cursor advances; no counter changes.
ProxPessoa:
                            tb_aux.MoveNext()
                        Loop
DesprezaReg:
                        ' Runs once per branch, whether or not it returned rows. It raises the bar
                        ' by one branch share and shows the current day and branch in the title.
                        iVFil = iVFil + 1
                        CR77Lib.oProgresso.CR_iTituloProcesso = "Processando (" & iVDaysEv & ")...Filial: " & oFilial.NroFilial
                        If iNorIndEv = 1 Then
                            CR77Lib.oProgresso.CR_iTituloJanela = "Comunicação de Acidente de Trabalho (S-2210)"
                            CR77Lib.oProgresso.CR_SetProgresso("Comunicação de Acidente de Trabalho (S-2210)...", iVFil * iVTotFil)
                        ElseIf iNorIndEv = 2 Then
                            CR77Lib.oProgresso.CR_iTituloJanela = "Afastamento Temporário (S-2230)"
                            CR77Lib.oProgresso.CR_SetProgresso("Afastamento Temporário (S-2230)...", iVFil * iVTotFil)
                        ElseIf iNorIndEv = 3 Then
                            CR77Lib.oProgresso.CR_iTituloJanela = "Afastamento Temporário (S-2230) - Alteração do Motivo"
                            CR77Lib.oProgresso.CR_SetProgresso("Afastamento Temporário (S-2230) - Alteração do Motivo...", iVFil * iVTotFil)
                        ElseIf iNorIndEv = 4 Then
                            CR77Lib.oProgresso.CR_iTituloJanela = "Afastamento Temporário (S-2230) -Retorno"
                            CR77Lib.oProgresso.CR_SetProgresso("Afastamento Temporário (S-2230) - Retorno...", iVFil * iVTotFil)
                        End If
                        ' Ends the branch walk early, with the bar at 100, once the rows counted
                        ' in this pass reach the number of selected people. When no person is
                        ' selected, the upper bound is 0 and the non-zero test keeps this from
                        ' ever firing.
                        If iNroRegistro <> 0 And iNroRegistro = VB6ArrayMethods.UBound6(Matricula, 1) Then
                            If iNorIndEv = 1 Then
                                CR77Lib.oProgresso.CR_iTituloJanela = "Comunicação de Acidente de Trabalho (S-2210)"
                                CR77Lib.oProgresso.CR_SetProgresso("Comunicação de Acidente de Trabalho (S-2210)...", 100)
                            ElseIf iNorIndEv = 2 Then
                                CR77Lib.oProgresso.CR_iTituloJanela = "Afastamento Temporário (S-2230)"
                                CR77Lib.oProgresso.CR_SetProgresso("Afastamento Temporário (S-2230)...", 100)
                            ElseIf iNorIndEv = 3 Then
                                CR77Lib.oProgresso.CR_iTituloJanela = "Afastamento Temporário (S-2230) - Alteração do Motivo"
                                CR77Lib.oProgresso.CR_SetProgresso("AAfastamento Temporário (S-2230) - Alteração do Motivo...", 100)
                            ElseIf iNorIndEv = 4 Then
                                CR77Lib.oProgresso.CR_iTituloJanela = "Afastamento Temporário (S-2230) - Retorno"
                                CR77Lib.oProgresso.CR_SetProgresso("Afastamento Temporário (S-2230) - Retorno...", 100)
                            End If
                            Exit Do
                        End If
                        ' Moves to the next branch, then lets pending window messages run so the
                        ' progress window repaints between branches.
                        oFilial.LeProximo()
                        VB6Methods.DoEvents6()
                    Loop
                End With
ProxNorIndEv:
                ' Setting k back to 1 or 3 makes Next return to 2 or 4, so those events run a
                ' second pass with the flag at 1. On the next visit the flag resets to 0 and k
                ' moves on.
                If k = 2 Then
                    If iVPvez = 0 Then
                        k = 1
                        iVPvez = 1
                    Else
                        iVPvez = 0
                    End If
                ElseIf k = 4 Then
                    If iVPvez2 = 0 Then
                        k = 3
                        iVPvez2 = 1
                    Else
                        iVPvez2 = 0
                    End If
                End If

            Next

        Next

        txeCompet.Text = ""
        ' Writes the competence as the year followed by the two-digit month of the initial date;
        ' for month 3, the year is followed by "03".
        txeCompet.Text = Year(CDate(txeDataInicial.FormattedText)) & VB6Methods.Format6(Month(CDate(txeDataInicial.FormattedText)), "0#", 0, 0)

        'Gera registros de log
        If iNrGeraReg + iNrGeraEsoc Then
            ' The integer sum acts as a condition, so the generation header is written only when
            ' at least one record was saved. The totals below are written in every case.
            oResumo.CR_GravaTexto("Geração " & DataCorrente & " - " & HoraCorrente)
            oResumo.CR_GravaTexto(" ")
        End If
        oResumo.CR_GravaTexto("Total de Registros S-2210......................: " & iNrGeraReg)
        oResumo.CR_GravaTexto("Total de Registros S-2230......................: " & iNrGeraEsoc)
        oResumo.CR_GravaTexto("Total Geral de Registros Processados...........: " & iNrGeraReg + iNrGeraEsoc)
        oResumo.CR_GravaTexto(" ")
        oResumo.CR_GravaTexto("FIM DA GERAÇÃO DO ARQUIVO " & Today & " - " & TimeOfDay)
        ' Shows the finished summary to the user.
        oResumo.CR_ExibeResumo(True)

        If iNumArqPro Then
            VB6FileMethods.FileClose6(iNumArqPro)
        End If

        ' Releases the summary manager. The next run creates a new one.
        oResumo = Nothing

FimRotina:
        ' Common exit for the normal end, the early aborts and the error handler. It re-enables
        ' the button, closes the progress window and restores the pointer.
        Me.cmdAtualizacao.Enabled = True
        CR77Lib.oProgresso.CR_Termina()
        MyBase.MousePointer = VBRUN.MousePointerConstants.vbDefault
        Exit Sub

TrErro:
        ' The error title follows the event being processed. Before the event loop starts,
        ' iNorIndEv is still 0, so no Case matches and no message is shown before the resume.
        Select Case iNorIndEv
            Case 1
                iRet = CR77Lib.oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Comunicação de Acidente de Trabalho (S-2210)", 0)
            Case 2
                iRet = CR77Lib.oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Afastamento Temporário (S-2230)", 0)
            Case 3
                iRet = CR77Lib.oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Alteração do Motivo do Afastamento (S-2325)", 0)
            Case 4
                iRet = CR77Lib.oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Retorno do Afastamento (S-2330)", 0)
        End Select
        ' Continues at FimRotina, so the button, the progress window and the pointer are restored
        ' after any error.
        Resume FimRotina
        Resume
    End Sub

End Class
