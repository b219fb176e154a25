' Builds and lists S-1080 eSocial port-operator records for the competence typed in txeCompet.
' cmdAtualizacao_Click walks the filiais returned by oFilial and reads each filial's GPRS rows
' with grpHabilitado 0 or null. For each row with recolhimento type 8 and a tomador inscription,
' it compares the row's values with the history that sBuscaHistorico loads. It then saves
' inclusion, alteration or exclusion rows through oEsoS1080, all under one generation date and
' time, and writes the counts to a summary log in oResumo. Last, it calls sCarregaLista, which
' fills lstLista with the generation stamps stored in ESO_S1080_TAB_OPERPORTUARIO up to the end of
' the competence month.
Option Strict Off
Option Explicit On

Imports VBLibrary

Partial Friend Class f77ESOS1080TabOperPortuarios
	Inherits VBLibrary.VB6Form
	
	
    ''' <summary>
    ''' Fills lstLista with generation stamps (date, time, filial) for the current company and
    ''' eSocial environment: every generation inside the competence month plus the most recent one
    ''' before it.
    ''' </summary>
    Private Sub sCarregaLista()
        On Error GoTo sCarregaLista_Erro

        Dim lsSql As String = ""
        Dim liQtdLinha As Short
        Dim rs As ADODB.Recordset
        Dim lsCompet As String = ""
        Dim liMesesComparar As Short
        Dim liMesComp As Short
        Dim laAnoComp As Short
        Dim ldDtIni As Object = Nothing
        Dim ldDtFim As Object = Nothing

        ' Export is disabled and iExclGeracao cleared on every call, before any validation, so an
        ' incomplete or invalid competence leaves both in that state.
        cmdExportacao.Enabled = False
        iExclGeracao = False

        ' ClipText holds only the typed digits, so a complete competence is six digits, year then
        ' month. A shorter entry exits before lstLista.Clear, so the previous list stays shown.
        If VB6Methods.Len6(txeCompet.ClipText) <> 6 Then GoTo sCarregaLista_Sair

        lsCompet = Strings.Left(txeCompet.ClipText, 4) & Strings.Right(txeCompet.ClipText, 2)
        ' An invalid competence shows message 535 and returns focus to the field without touching
        ' the list.
        If CR77Lib.oLib.CR_fValidaCompetencia(lsCompet) <> CRLib80.crEnumValCompetencia.crValCompetenciaOK Then
            X = CR77Lib.oErr.CR_Msg(535, 16, "Crítica")
            txeCompet.SetFocus()
            GoTo sCarregaLista_Sair
        End If
        laAnoComp = CShort(Strings.Left(txeCompet.ClipText, 4))
        liMesComp = CShort(Strings.Right(txeCompet.ClipText, 2))
        ' The month's bounds are built as dd/mm/yyyy text. Competence 2025/06 gives ldDtIni
        ' "01/06/2025".
        ldDtIni = VB6Methods.Format6("01/" & VB6Methods.Format6(liMesComp, "0#", 0, 0) & "/" & CStr(laAnoComp), "dd/mm/yyyy", 0, 0)
        ' liMesesComparar receives the last day of the month, so June 2025 gives 30 and ldDtFim
        ' "30/06/2025".
        liMesesComparar = CR77Lib.oLib.CR_fUltimoDiaMes(liMesComp, laAnoComp)
        ldDtFim = VB6Methods.Format6(CStr(liMesesComparar) & "/" & VB6Methods.Format6(liMesComp, "0#", 0, 0) & "/" & CStr(laAnoComp), "dd/mm/yyyy", 0, 0)

        lstLista.Clear()

        ' DISTINCT yields one row per generation stamp and filial, not one per operator record.
        lsSql = "SELECT distinct DataGeracao, HoraGeracao, NroFilial"
        lsSql = lsSql & " FROM ESO_S1080_TAB_OPERPORTUARIO"
        lsSql = lsSql & " WHERE CodEmpresa = '" & Replace(CR77LibLogin.HSIS.CodEmpresa, "'", "''") & "'"
        ' Only the upper bound is applied in SQL; the lower bound is enforced inside the read loop
        ' below.
        lsSql = lsSql & " AND DataGeracao  <= " & CR77Lib.oLib.CR_FormatData(CStr(ldDtFim), CR77LibLogin.HSIS.BDClasse)
        ' Only generations made for the environment currently selected in CR77LibWS_eSocial are
        ' listed.
        lsSql = lsSql & " AND tpAmb = " & CStr(CR77LibWS_eSocial.gTipoAmbAtualeSocial)
        lsSql = lsSql & " ORDER BY DataGeracao DESC, HoraGeracao DESC"

        rs = CR77LibLogin.HSIS.BDConexao.Execute(lsSql, , 0)
        If rs.EOF = False Then
            liQtdLinha = 0
            Do While rs.EOF = False
                ' Each item reads "date - time - filial", with the filial padded to four digits,
                ' such as 3 shown as "0003".
                lstLista.AddItem(rs.Fields("DataGeracao").Value & " - " & rs.Fields("HoraGeracao").Value & " - " & VB6Methods.Format6(rs.Fields("NroFilial").Value, "000#", 0, 0), -1)
                ' DateDiff is positive when DataGeracao falls before the first day of the month.
                ' Rows arrive newest first, so the first such row is still added and the loop then
                ' stops. For June 2025 with generations on 20/06, 05/06, 28/05 and 10/05, the list
                ' shows 20/06, 05/06 and 28/05.
                If VB6VariantMethods.DateDiff6("d", rs.Fields("DataGeracao").Value, ldDtIni, FirstDayOfWeek.Sunday, FirstWeekOfYear.Jan1) > 0 Then
                    Exit Do
                End If
                rs.MoveNext()
                liQtdLinha = liQtdLinha + 1
            Loop
        End If

        GoTo sCarregaLista_Sair

sCarregaLista_Erro:
        ' Any runtime error is shown under the "Competência" caption and control resumes at the
        ' common exit.
        X = CR77Lib.oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Competência", 0)
        Resume sCarregaLista_Sair

sCarregaLista_Sair:
        ' Both the normal and the error paths end here, closing the recordset and restoring the
        ' mouse pointer.
        FechaRecordset(rs)
        Me.MousePointer = VBRUN.MousePointerConstants.vbDefault

    End Sub
		
        ''' <summary>
        ''' Generates the S-1080 rows for the competence, logs a summary and refreshes the
        ''' generation list. It stops early on a failed privilege check, on a True result from the
        ''' previous-event control, or when company data or required parameters are missing.
        ''' </summary>
        Private Sub cmdAtualizacao_Click() Handles cmdAtualizacao.Click
            Dim lsSql As String = ""
            Dim rs As ADODB.Recordset
            Dim liNomeArq As Short
            Dim Cont As Short
            Dim bGeraU As Boolean
            Dim bSemAlteracao As Boolean
            Dim ldData As Date
            Dim lsHora As String = ""
            Dim liQtdAlteracao(64) As Short
            Dim lItem As Integer
            Dim lTotal As Integer
            Dim lAtu As Integer
            Dim lAtuPer As Double
            Dim ldTimer As Double
            Dim iAlt As Integer
            Dim iExcl As Integer
            Dim lsInscOperPortuario As String = ""
            Dim lsNroAmb As String = ""
            Dim lsFilResp As String = ""
            Dim lsNroInscFilResp As String = ""
            Dim j As Short
            Dim k As Short

            On Error GoTo cmdAtualizacao_Click_Erro

            If CR77Lib.CR_f76ChecaUsrPriv(lsUsrPrivInd, 2, 0) = False Then Exit Sub

            ' When CR_f77CtrGerEventoPrevio returns True for "S-1080", nothing is generated and
            ' the routine goes straight to cleanup.
            If CR77Lib.oModObj.CR_f77CtrGerEventoPrevio("S-1080") = True Then GoTo cmdAtualizacao_Click_Sair

            If liNomeArq <> 0 Then
                VB6FileMethods.FileClose6(liNomeArq)
            End If

            oResumo = Nothing
            ' A new summary manager is created for each run, and the header is written before any
            ' data is read. The log name adds the station number padded to four digits, so station
            ' 7 writes Log_S1080_0007.txt in the temp directory.
            oResumo = New CRResMgr80.CRGerenciadorResumos

            With oResumo
                .CR_DirTemp = CR77LibLogin.HSIS.DiretorioTemp
                .CR_NomeArquivo = "Log_S1080_"
                .CR_Formato = CRResMgr80.crEnumRESNomeArquivo.crRESVersao
                .CR_NroEstacao = CR77LibLogin.HSIS.NroEstacao
                .CR_Titulo = "Resumo de Geração do Evento S-1080"
                .CR_GravaTexto(CR77LibLogin.HSIS.CodEmpresa & " - " & CR77LibLogin.HSIS.NomeEmpresa)
                .CR_GravaTexto("Data Corrente: " & Today)
                .CR_GravaTexto("Hora Corrente: " & TimeOfDay)
                .CR_GravaTexto("Arquivo: " & CR77LibLogin.HSIS.DiretorioTemp & "Log_S1080_" & Strings.Right("0000" & CR77LibLogin.HSIS.NroEstacao, 4) & ".txt")
                .CR_GravaTexto("----------------------------------------------------------------------------------------------------------------------------------------------------")
                .CR_GravaTexto(" ")
            End With

            ' Waits until Timer6 is more than one second past its starting reading, or wraps at
            ' midnight, and only then takes the stamp below.
            ldTimer = VB6Methods.Timer6()

            Do Until VB6Methods.Timer6() > ldTimer + 1 OrElse VB6Methods.Timer6() < ldTimer
                System.Threading.Thread.Sleep(50)
            Loop

            ' This date and hh:mm:ss time become DataGeracao and HoraGeracao on every row saved in
            ' this run, which is how sCarregaLista groups a generation. Because of the wait above,
            ' the stamp falls in a later second than the one in which the click began.
            ldData = CDate(VB6Methods.Format6(Today, "dd/mm/yyyy", 0, 0))
            lsHora = VB6Methods.Format6(TimeOfDay, "hh:mm:ss", 0, 0)

            ' lTotal counts inclusions, iAlt alterations and iExcl exclusions; the summary prints
            ' these three and their sum.
            iAlt = 0
            iExcl = 0
            lTotal = 0

            With CR77Lib.oProgresso
                .CR_iAtivaGlobal = False
                .CR_iPermiteInterromper = False
                .CR_iTituloJanela = "Atualização Operadores Portuários (S-1080)"
                .CR_iTituloProcesso = "Processando..."
                If CBool(.CR_SetProgresso("", 0)) Then

                End If
            End With

            'BUSCANDO DADOS DA EMPRESA
            With oEmp
                ' A nonzero CR_Retorno from the company lookup aborts the run. sTipoEmpresa later
                ' decides both tpInscricao and whether the CGC or the CPF is used.
                .CR_CodEmpresa = CR77LibLogin.HSIS.CodEmpresa
                .CR_TotalSet = False
                .CR_BuscaEmpresas()
                If .CR_Retorno <> 0 Then
                    GoTo cmdAtualizacao_Click_Sair
                End If
                sTipoEmpresa = .CR_TipoEmpresa
            End With

            'BUSCANDO A FILIAL RESPONSÁVEL
            iFilialResp = CShort(Val(CR77Lib.oModObj.CR_f77GetParamEmpESocial(CR77LibLogin.HSIS.CodEmpresa, 1)))
            ' The value goes through Val, so a blank or non-numeric parameter also yields 0 and
            ' stops the run with this message.
            If iFilialResp = 0 Then
                VB6Methods.MsgBox6("Defina a filial matriz/empregador em Parâmetros de Empresa eSocial (parâmetro nro. 1)!", MsgBoxStyle.Critical, "Crítica")
                GoTo cmdAtualizacao_Click_Sair
            End If
            With oFilial
                .CodEmpresa = CR77LibLogin.HSIS.CodEmpresa
                .NroFilial = CShort(iFilialResp)
                .Habilitado = 9
                .TotalSet = False
                .MontaSet()
                ' If the responsible filial is not found, lsNroInscFilResp stays empty and the
                ' rows are saved with an empty nrInscricao.
                If .Retorno = 0 Then
                    If Val(sTipoEmpresa) = 1 Then
                        lsNroInscFilResp = .CGCCompleto
                    Else
                        lsNroInscFilResp = .CPFNumero
                    End If
                End If
            End With

            'BUSCANDO DATA DE INÍCIO DE VALIDADE
            With oParFil
                'data de início da validade do S-1080
                .FilCodEmpresa = oFilial.CodEmpresa
                ' oFilial still points at the responsible filial from the lookup above. Sequence 1
                ' supplies the default start of validity, and a failed lookup leaves dtIniValidade
                ' unchanged.
                .FilNroFilial = oFilial.NroFilial
                .FilNroSequencial = 1
                .MontaSet()
                If .Retorno = 0 Then
                    dtIniValidade = .FilConteudoParam
                End If

                .FilCodEmpresa = CR77LibLogin.HSIS.CodEmpresa
                .FilNroFilial = iFilialResp
                ' Sequence 20 supplies the code that the Select Case below uses to choose between
                ' the full inscription and its first eight characters.
                .FilNroSequencial = 20
                .MontaSet()
                If .Retorno = 0 Then
                    lsFilResp = .FilConteudoParam
                End If

                'ambiente
                .FilCodEmpresa = CR77LibLogin.HSIS.CodEmpresa
                .FilNroFilial = iFilialResp
                ' Sequence 630 is required. It becomes tpAmb through CShort, so a non-numeric
                ' value raises an error that goes to the error handler.
                .FilNroSequencial = 630
                .MontaSet()
                If .Retorno = 0 Then
                    lsNroAmb = .FilConteudoParam
                Else
                    VB6Methods.MsgBox6("Informe o parametro de Filial nº 630", MsgBoxStyle.Information, Nothing)
                    GoTo cmdAtualizacao_Click_Sair
                End If
            End With

            ' The first pass over the filiais only counts them for the progress bar; the second
            ' MontaSet restarts the set for the real processing.
            With oFilial
                .CodEmpresa = CR77LibLogin.HSIS.CodEmpresa
                .Habilitado = 9
                .TotalSet = True
                .MontaSet()
                lItem = 0
                Do While .Retorno = 0
                    lItem = lItem + 1
                    .LeProximo()
                Loop
                If lItem <> 0 Then
                    ' Each filial advances the bar by an equal share, so 4 filiais give 25 points
                    ' each. With no filiais, lAtuPer stays 0 and the loop below does not run.
                    lAtuPer = 100 / lItem
                    lAtu = 0
                End If

                ' bSemAlteracao stays True only if no GPRS row led to an inclusion, alteration or
                ' exclusion.
                bSemAlteracao = True
                .CodEmpresa = CR77LibLogin.HSIS.CodEmpresa
                .Habilitado = 9
                .TotalSet = True
                .MontaSet()
                Do While .Retorno = 0

                    ' Each pass of this loop reads the GPRS rows of the filial oFilial is
                    ' currently positioned on; the inner loop walks them in code order.
                    lsSql = "SELECT * FROM GPRS WHERE grpCodEmpresa = '" & Replace(.CodEmpresa, "'", "''") & "'"
                    lsSql = lsSql & " AND grpNroFilial = " & .NroFilial
                    lsSql = lsSql & " AND (grpHabilitado = 0 OR grpHabilitado Is Null)"
                    lsSql = lsSql & " ORDER BY grpCodGRPS"

                    rs = CR77LibLogin.HSIS.BDConexao.Execute(lsSql, , 0)
                    If rs.EOF = False Then
                        Do While rs.EOF = False
                            Me.oGRPS.CodEmpresa = CR77LibLogin.HSIS.CodEmpresa
                            Me.oGRPS.CodGRPS = 0 & rs.Fields("GrpCodGRPS").Value
                            Me.oGRPS.TpAcesso = 1
                            Me.oGRPS.MontaSet()
                            ' Rows whose GRPS record cannot be loaded, has a recolhimento type
                            ' other than 8, or has no tomador inscription jump to the label that
                            ' reads the next row.
                            If Me.oGRPS.Retorno <> 0 Then GoTo cmdAtualizacao_Click_Proximo

                            'somente tomador avulso
                            If Me.oGRPS.ESTipoRecolhimento <> 8 Then GoTo cmdAtualizacao_Click_Proximo
                            lsInscOperPortuario = Me.oGRPS.CodCgcTomador
                            If lsInscOperPortuario = "" Then GoTo cmdAtualizacao_Click_Proximo

                            ' Runs for this filial and tomador before the record is filled in; the
                            ' checks below then read bHistAnterior and the H-prefixed values.
                            sBuscaHistorico(oFilial.CodEmpresa, oFilial.NroFilial, lsInscOperPortuario)

                            ' Positions 0 to 40 are cleared for each row. Positions 1 to 40 later
                            ' become the 40-character ChaveAlteracao.
                            For Cont = 0 To 40
                                liQtdAlteracao(Cont) = 0
                            Next Cont

                            ' bGeraU turns True when any compared field differs from the
                            ' H-prefixed value, and that field's key position is set to 1.
                            bGeraU = False

                            With oEsoS1080
                                ' Every row from this run gets the same stamp taken before the
                                ' loop, so all of them fall into one generation.
                                .DataGeracao = ldData
                                .HoraGeracao = lsHora
                                .CodEmpresa = oFilial.CodEmpresa
                                .NroFilial = oFilial.NroFilial
                                .IdentOperPortuario = lsInscOperPortuario
                                .Exportado = ""
                                .Evento = "S-1080"
                                .versao = ""
                                .tpAmb = CShort(lsNroAmb)
                                .procEmi = 1
                                .verProc = "Mitadex_" & CR77LibLogin.HSIS.VERSAO
                                .tpInscricao = CShort(Val(sTipoEmpresa))
                                .nrInscricao = lsNroInscFilResp
                                ' For CGC inscriptions, the four listed codes in lsFilResp keep
                                ' the full number, and any other code keeps only the first eight
                                ' characters. A 14-digit CGC is therefore cut to its first eight
                                ' digits. CPF inscriptions are always kept whole.
                                If .tpInscricao = 1 Then
                                    Select Case lsFilResp
                                        Case CShort(1015), CShort(1040), CShort(1074), CShort(1163)
                                            .nrInscricao = lsNroInscFilResp
                                        Case Else
                                            .nrInscricao = Strings.Left(lsNroInscFilResp, 8)
                                    End Select
                                Else
                                    .nrInscricao = lsNroInscFilResp
                                End If
                                ' With no earlier history, the start of validity is the sequence 1
                                ' parameter, raised to the competence when the competence compares
                                ' greater as text. For example, parameter "2018-01" with
                                ' competence 2025/06 gives "2025-06". When history exists, the
                                ' competence is used directly.
                                If bHistAnterior = False Then
                                    .dtIniValidade = dtIniValidade
                                    If (Strings.Left(Me.txeCompet.Text, 4) & "-" & Strings.Right(Me.txeCompet.Text, 2)) > dtIniValidade Then
                                        .dtIniValidade = Strings.Left(Me.txeCompet.Text, 4) & "-" & Strings.Right(Me.txeCompet.Text, 2)
                                    End If
                                    .dtFimValidade = ""
                                Else
                                    .dtIniValidade = Strings.Left(txeCompet.Text, 4) & "-" & Strings.Right(txeCompet.Text, 2)
                                    .dtFimValidade = ""
                                End If
                                ' Dates whose first four characters are not numeric, including an
                                ' empty parameter, are blanked rather than saved as they are.
                                If VB6Methods.IsNumeric6(Strings.Left(CStr(.dtIniValidade), 4)) = False Then .dtIniValidade = ""
                                If VB6Methods.IsNumeric6(Strings.Left(CStr(.dtFimValidade), 4)) = False Then .dtFimValidade = ""
                                .nrInscOperPortuario = lsInscOperPortuario
                                ' Compared fields map to key positions: the operator inscription
                                ' to 19, aliqRat to 22, fap to 23 and aliqRatAjustada to 24.
                                If .nrInscOperPortuario <> HnrInscOperPortuario Then
                                    bGeraU = True
                                    liQtdAlteracao(19) = 1
                                End If
                                .CodGPS = Me.oGRPS.CodGRPS
                                .DenominacaoGPS = Me.oGRPS.Denominacao
                                .aliqRat = CShort(Me.oGRPS.AliqSAT)
                                If .aliqRat <> HaliqRat Then
                                    bGeraU = True
                                    liQtdAlteracao(22) = 1
                                End If
                                .fap = Me.oGRPS.AliqFAPOPP
                                If .fap <> Hfap Then
                                    bGeraU = True
                                    liQtdAlteracao(23) = 1
                                End If
                                .aliqRatAjustada = Me.oGRPS.aliqRatAjustada
                                If .aliqRatAjustada <> HaliqRatAjustada Then
                                    bGeraU = True
                                    liQtdAlteracao(24) = 1
                                End If
                                .dtIniNovaValidadeAlt = ""
                                .dtFimNovaValidadeAlt = ""

                                ' With no earlier history, the row is always an inclusion. Its key
                                ' is 40 zeros, and it is counted in lTotal before BuscaChave is
                                ' checked.
                                If bHistAnterior = False Then

                                    bSemAlteracao = False
                                    .Operacao = "I"
                                    lTotal = lTotal + 1
                                    .IndExportacao = "S"
                                    .ChaveAlteracao = VB6Methods.String6(40, "0")
                                    .nroRecibo = ""
                                    ' A row is saved only when BuscaChave finds no existing
                                    ' record; otherwise the save is skipped.
                                    If .BuscaChave() = False Then
                                        .idEvento = CR77Lib.oModObj.CR_f77GetIdEvento(CShort(Val(sTipoEmpresa)), .nrInscricao, CStr(.Evento))
                                        .Salva(1)
                                    End If
                                Else
                                    ' When history exists but nothing differs, no row is written
                                    ' and bSemAlteracao is not touched.
                                    If bGeraU = True Then

                                        bSemAlteracao = False

                                        If .BuscaChaveHistorico() Then

                                        End If

                                        .Operacao = "I"
                                        lTotal = lTotal + 1
                                        .IndExportacao = "S"
                                        .nroRecibo = ""
                                        .ChaveAlteracao = ""
                                        ' The key is the digits of positions 1 to 40 joined
                                        ' together. If only fap changed, the key is all zeros
                                        ' except a 1 in the 23rd character.
                                        For Cont = 1 To 40
                                            .ChaveAlteracao = .ChaveAlteracao & liQtdAlteracao(Cont)
                                        Next Cont
                                        If .BuscaChave() = False Then
                                            .idEvento = CR77Lib.oModObj.CR_f77GetIdEvento(CShort(Val(sTipoEmpresa)), .nrInscricao, CStr(.Evento))
                                            .Salva(1)
                                        End If

                                        ' Besides the new inclusion, the historical record is
                                        ' either excluded, when its start of validity matches the
                                        ' new one, or altered, when it does not. Each of these is
                                        ' counted separately from the inclusion.
                                        If .dtIniValidade = HdtIniValidade Then
                                            bSemAlteracao = False
                                            ' BuscaRegHistorico reloads the historical record into
                                            ' oEsoS1080, which is then restamped with this run's
                                            ' date and time so that it joins the same generation.
                                            .BuscaRegHistorico()
                                            .DataGeracao = ldData
                                            .HoraGeracao = lsHora
                                            .Operacao = "E"
                                            iExcl = iExcl + 1
                                            .IndExportacao = "S"
                                            .ChaveAlteracao = ""
                                            .nroRecibo = ""
                                            .Exportado = ""
                                            If .BuscaChave() = False Then
                                                .idEvento = CR77Lib.oModObj.CR_f77GetIdEvento(CShort(Val(sTipoEmpresa)), .nrInscricao, CStr(.Evento))
                                                .Salva(1)
                                            End If
                                        Else
                                            .BuscaRegHistorico()
                                            .DataGeracao = ldData
                                            .HoraGeracao = lsHora
                                            .Operacao = "A"
                                            iAlt = iAlt + 1
                                            .IndExportacao = "S"
                                            .ChaveAlteracao = ""
                                            .nroRecibo = ""
                                            .Exportado = ""
                                            ' dtIniNovaValidadeAlt copies dtIniValidade as it
                                            ' stands after BuscaRegHistorico has reloaded the
                                            ' record.
                                            .dtIniNovaValidadeAlt = .dtIniValidade
                                            ' The altered record ends in the month before the
                                            ' competence, and the year rolls back in January.
                                            ' Competence 2025/01 gives 2024-12; competence
                                            ' 2025/06 gives 2025-05.
                                            j = Val(Strings.Left(txeCompet.Text, 4))
                                            k = Val(Strings.Right(txeCompet.Text, 2))
                                            k = k - 1
                                            If k = 0 Then
                                                k = 12
                                                j = j - 1
                                            End If
                                            .dtFimNovaValidadeAlt = VB6Methods.Format6(j, "000#", 0, 0) & "-" & VB6Methods.Format6(k, "0#", 0, 0)

                                            ' The alteration key marks only position 27, which
                                            ' gives 26 zeros, a 1, then 13 zeros.
                                            For Cont = 0 To 40
                                                liQtdAlteracao(Cont) = 0
                                            Next Cont
                                            liQtdAlteracao(27) = 1
                                            For Cont = 1 To 40
                                                .ChaveAlteracao = .ChaveAlteracao & liQtdAlteracao(Cont)
                                            Next Cont
                                            If .BuscaChave() = False Then
                                                bSemAlteracao = False
                                                .idEvento = CR77Lib.oModObj.CR_f77GetIdEvento(CShort(Val(sTipoEmpresa)), .nrInscricao, CStr(.Evento))
                                                .Salva(1)
                                            End If
                                        End If
                                    End If
                                End If
                            End With
' This is the target for skipped rows as well as for processed ones, so every path advances the
' recordset once.
cmdAtualizacao_Click_Proximo:
                            rs.MoveNext()
                        Loop
                    End If
                    ' Each filial's recordset is closed before the next filial's query replaces
                    ' rs.
                    rs.Close()

                    lAtu = lAtu + 1
                    CR77Lib.oProgresso.CR_iTituloProcesso = "Processando ...Filial: " & oFilial.NroFilial
                    ' The bar is set to the running share, so with 4 filiais it shows 25, 50, 75
                    ' and then 100.
                    CR77Lib.oProgresso.CR_SetProgresso("Atualização Operadores Portuários (S-1080)...", lAtu * lAtuPer)

                    ' Proxima filial
                    .LeProximo()
                    ' DoEvents lets the form repaint between filiais while the click handler keeps
                    ' running.
                    VB6Methods.DoEvents6()
                Loop

                If bSemAlteracao = True Then
                    oResumo.CR_GravaTexto("O evento S-1080 NÃO foi gerado por não haver alterações nos dados!")
                End If

            End With

            ' The list is reloaded so that this run's stamp appears, as long as the competence
            ' still passes the checks in sCarregaLista.
            sCarregaLista()

            ' The generation stamp line is written only when at least one row was counted; the
            ' totals below are always written.
            If lTotal + iAlt + iExcl <> 0 Then
                oResumo.CR_GravaTexto("Geração " & CStr(ldData) & " - " & CStr(lsHora))
                oResumo.CR_GravaTexto(" ")
            End If

            oResumo.CR_GravaTexto("Total de Registros Incluidos...................: " & lTotal)
            oResumo.CR_GravaTexto("Total de Registros Alterados...................: " & iAlt)
            oResumo.CR_GravaTexto("Total de Registros Excluidos...................: " & iExcl)
            ' The overall total is the sum of the three counters, so 2 inclusions, 1 alteration
            ' and 1 exclusion print 4.
            oResumo.CR_GravaTexto("Total Geral de Registros Processados...........: " & lTotal + iAlt + iExcl)
            oResumo.CR_GravaTexto(" ")
            oResumo.CR_GravaTexto("FIM DA GERAÇÃO DO ARQUIVO " & Today & " - " & TimeOfDay)

            'Exibindo o resumo da geração do arquivo
            oResumo.CR_ExibeResumo(True)

            If liNomeArq <> 0 Then
                VB6FileMethods.FileClose6(liNomeArq)
            End If
            ' The summary manager is released after it has been shown, and the next run creates a
            ' new one.
            oResumo = Nothing

            GoTo cmdAtualizacao_Click_Sair

cmdAtualizacao_Click_Erro:
            ' Errors are shown under the S-1080 caption, and Resume sends control to the shared
            ' exit.
            CR77Lib.oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "S-1080 Atualização Operador Portuários", 0)

            Resume cmdAtualizacao_Click_Sair
            Resume 'APENAS PARA DEPURACAO

cmdAtualizacao_Click_Sair:

            ' The shared exit closes the last recordset, ends the progress window and restores the
            ' pointer, whatever path led here.
            FechaRecordset(rs)
            CR77Lib.oProgresso.CR_Termina()
            Me.MousePointer = VBRUN.MousePointerConstants.vbDefault

        End Sub

	End Class
