' Generates eSocial S-1040 records for the gratifications of the employer's responsible branch and
' shows the records of a stored run in a grid. cmdAtualizacao_Click reads company and branch
' parameters, then takes each gratification row from oGratVal and compares it with the history
' fields read right after each sBuscaHistorico call. From that comparison it saves inclusion,
' exclusion or alteration rows through oEsoS1040 and writes totals to an oResumo summary. All rows
' of one run share a date and hh:mm:ss stamp. CmdBusca_Click reads that stamp and the branch
' number back from the selected lstLista line, reloads those rows into GridHeader and highlights
' the columns flagged in each ChaveAlteracao.
Option Strict Off
Option Explicit On

Imports VB = Microsoft.VisualBasic

Partial Friend Class f77ESOS1040TabFuncaoCC
    Inherits VBLibrary.VB6Form

    ''' <summary>
    ''' Errors jump to Trata_Erro, which shows the error and resumes at Fim_Trans, so the progress
    ''' window is closed on failure as well as on aborts and normal completion.
    ''' </summary>
    Private Sub cmdAtualizacao_Click() Handles cmdAtualizacao.Click
        Dim sTimer As Double
        Dim ContProgresso As Integer
        Dim PctProgresso As Double
        Dim iNroArquivo As Short
        Dim lRetorno As Short
        Dim vbArquivoExportacao As Boolean
        Dim DataGeracao As Date
        Dim HoraGeracao As String
        ' Change flags per field: entry m set to 1 marks field m as changed, and entries 1 to 40
        ' are concatenated into the 40-character ChaveAlteracao.
        Dim VetorAlt() As Short
        Dim m As Integer
        Dim SaiForm As Boolean
        Dim varDataIniValidade As String = ""
        Dim linclusao As Integer
        Dim lalteracao As Integer
        Dim lexclusao As Integer
        Dim sCnpjFilialResp As String = ""
        Dim sFilTpAmb As String = ""

        On Error GoTo Trata_Erro

        HoraGeracao = ""
        ReDim VetorAlt(64)

        ' Without the alter-level privilege the handler returns before any log, progress window or
        ' record exists, and Fim_Trans is not reached.
        If Not CR_f76ChecaUsrPriv(lsUsrPrivInd, CRSegMgr80.crEnumPrivilegios.CRSegMgr80_crNivelAlterar, 0) Then Exit Sub

        ' When CR_f77CtrGerEventoPrevio returns True for S-1040, nothing is generated and control
        ' goes straight to cleanup.
        If CR77Lib.oModObj.CR_f77CtrGerEventoPrevio("S-1040") Then
            GoTo Fim_Trans
        End If

        If iNroArquivo <> 0 Then VBLibrary.VB6FileMethods.FileClose6(New Integer() {iNroArquivo})

        ' Gerando Resumo de Eventos 
        oResumo = Nothing
        oResumo = New CRResMgr80.CRGerenciadorResumos
        With oResumo
            .CR_DirTemp = HSIS.DiretorioTemp
            .CR_NomeArquivo = "Log_S1040_"
            .CR_Formato = CRResMgr80.crEnumRESNomeArquivo.CRRELNomeEstacao
            .CR_NroEstacao = HSIS.NroEstacao
            .CR_Titulo = "Resumo de Geração do Evento S-1040"
            .CR_GravaTexto(HSIS.CodEmpresa & " - " & HSIS.NomeEmpresa)
            .CR_GravaTexto("Data Corrente: " & Today)
            .CR_GravaTexto("Hora Corrente: " & TimeOfDay)
            ' The displayed path pads the station number to four digits, so station 7 gives
            ' Log_S1040_0007.txt in the temp directory.
            .CR_GravaTexto("Arquivo: " _
                            & HSIS.DiretorioTemp _
                            & "Log_S1040_" _
                            & VB.Right("0000" & HSIS.NroEstacao, 4) _
                            & ".txt")
            .CR_GravaTexto("----------------------------------------------------------------------------------------------------------------------------------------------------")
            .CR_GravaTexto(" ")
        End With

        ' esperar 1 segundos (clock de hardware - timer)
        sTimer = VBLibrary.VB6Methods.Timer6()
        ' Waits for more than one second before the hh:mm:ss stamp is taken. A run started right
        ' after a previous one therefore gets a later stamp, and CmdBusca_Click finds a run's
        ' records by that date and time.
        Do While True
            If VBLibrary.VB6Methods.Timer6() > sTimer + 1 OrElse VBLibrary.VB6Methods.Timer6() < sTimer Then Exit Do
            System.Threading.Thread.Sleep(50)
        Loop

        ' Formatting today and converting back keeps only the date part; this value and the time
        ' text are copied onto every oEsoS1040 record saved in this run.
        DataGeracao = CDate(VBLibrary.VB6Methods.Format6(Today, "dd/mm/yyyy", 0, 0))
        HoraGeracao = VBLibrary.VB6Methods.Format6(TimeOfDay, "hh:mm:ss", 0, 0)

        ' These counters produce the final totals and decide whether the run stamp line appears in
        ' the summary.
        linclusao = 0
        lexclusao = 0
        lalteracao = 0


        ' Dispara mensagem inicial (inicio do processamento)
        With CR77Lib.oProgresso
            ' The user cannot interrupt, and the bar starts at 0 before any branch is read.
            .CR_iAtivaGlobal = False
            .CR_iPermiteInterromper = False
            .CR_iTituloJanela = "Atualização Funções (S-1040)"
            .CR_iTituloProcesso = "Processando..."
            lRetorno = .CR_SetProgresso("", 0)
        End With


        ' A nonzero CR_Retorno aborts the run. Otherwise CR_TipoEmpresa is later used as
        ' tpInscricao, and Val of it equal to 1 selects the branch CNPJ while any other value
        ' selects CPFNumero.
        With oEmp                                    ' Verifica tipo da empresa
            .CR_CodEmpresa = HSIS.CodEmpresa
            .CR_TotalSet = False
            .CR_BuscaEmpresas()

            If .CR_Retorno <> 0 Then
                GoTo Fim_Trans
            End If

            sTipoEmpresa = .CR_TipoEmpresa
        End With

        ' Val of empty or non-numeric parameter text yields 0, which stops the run with the
        ' message below.
        iFilialResp = Val(oModObj.CR_f77GetParamEmpESocial(HSIS.CodEmpresa, 1))

        If iFilialResp = 0 Then

            VBLibrary.VB6Methods.MsgBox6("Defina a filial matriz/empregador em Parâmetros de Empresa eSocial (parâmetro nro. 1)!", MsgBoxStyle.Critical, "Crítica")

            GoTo Fim_Trans

        End If


        ' This first lookup only fetches the inscription number of the responsible branch; if the
        ' branch is not found, sCnpjFilialResp stays empty.
        oFilial.CodEmpresa = HSIS.CodEmpresa
        oFilial.NroFilial = iFilialResp
        oFilial.Habilitado = 9
        oFilial.TotalSet = False
        oFilial.MontaSet()

        If oFilial.Retorno = 0 Then

            If Val(sTipoEmpresa) = 1 Then
                sCnpjFilialResp = oFilial.CGCCompleto
            Else
                sCnpjFilialResp = oFilial.CPFNumero
            End If

        End If

        ' Verificar a data inicial da validade:
        With oParFil
            .FilCodEmpresa = oFilial.CodEmpresa
            .FilNroFilial = oFilial.NroFilial
            .FilNroSequencial = 1
            .MontaSet()

            If .Retorno = 0 Then
                dtIniValidade = .FilConteudoParam
            End If
        End With

        With oParFil
            .FilCodEmpresa = HSIS.CodEmpresa
            .FilNroFilial = iFilialResp
            ' Parameter 20 is used only to decide between the full inscription and its first 8
            ' characters.
            .FilNroSequencial = 20
            .MontaSet()

            If .Retorno = 0 Then
                sFilTpAmb = .FilConteudoParam
            End If

        End With


        ' Verificar o ambiente a processar Produção/Produção restrita
        With oParFil
            .FilCodEmpresa = HSIS.CodEmpresa
            .FilNroFilial = iFilialResp
            ' Parameter 630 is mandatory: its content becomes tpAmb on every record, and its
            ' absence stops the run before anything is written.
            .FilNroSequencial = 630
            .MontaSet()

            If .Retorno = 0 Then
                varDataIniValidade = .FilConteudoParam
            Else
                VBLibrary.VB6Methods.MsgBox6("Informe o parametro de Filial nº 630", MsgBoxStyle.Information, Nothing)
                GoTo Fim_Trans
            End If

        End With

        ' The same branch set is reopened and walked while Retorno is 0. vbArquivoExportacao
        ' starts True and is cleared whenever a new code or a changed code is processed; if it
        ' stays True, the summary says nothing was generated.
        oFilial.CodEmpresa = HSIS.CodEmpresa
        oFilial.NroFilial = iFilialResp
        oFilial.Habilitado = 9
        oFilial.TotalSet = False
        oFilial.MontaSet()
        vbArquivoExportacao = True

        Do While oFilial.Retorno = 0

            With oGratVal
                .CodEmpresa = CR77Lib.P_EmpCargo ' não exporta sem código da empresa
                ' The competence text is read as yyyyMM: for 202402, month 2 and year 2024 go to
                ' CR_fUltimoDiaMes, and its result is followed by "/2/2024". CShort drops any
                ' leading zero from the month.
                .DataVigencia = CStr(oLib.CR_fUltimoDiaMes(CShort(VB.Right(txeCompet.ClipText, 2)), CShort(VB.Left(txeCompet.ClipText, 4)))) & "/" & CShort(VB.Right(txeCompet.ClipText, 2)) & "/" & CShort(VB.Left(txeCompet.ClipText, 4))
                .MontaS1040 = True
                .TotalSet = True
                .MontaSet()
                If .Retorno Then
                    GoTo Fim_Trans
                End If

                ' A first pass only counts rows to size each progress step, for example 8 rows
                ' give 12.5 per row. MontaSet is then called again so the loop below starts from
                ' the first row.
                m = 0
                Do While oGratVal.Retorno = 0
                    m = m + 1
                    oGratVal.LeProximo()
                Loop
                If m Then
                    PctProgresso = 100 / m
                    ContProgresso = 0
                End If

                .CodEmpresa = CR77Lib.P_EmpCargo ' não exporta sem código da empresa
                .TotalSet = True
                .MontaSet()
            End With

            Do While oGratVal.Retorno = 0

                ' bHistAnterior, HdescFuncao, HcodCBO and HdtIniValidade are read right after this
                ' call and decide between inclusion, exclusion and alteration.
                sBuscaHistorico(oFilial.CodEmpresa, oFilial.NroFilial, oGratVal.CodGratificacao)

                ' Clearing entries 0 to 40 resets every position that goes into ChaveAlteracao, so
                ' flags from the previous gratification do not carry over.
                For m = 0 To 40
                    VetorAlt(m) = 0
                Next m

                ' SaiForm becomes True when the description or the CBO differs from history; it is
                ' checked only when history exists.
                SaiForm = False

                With oEsoS1040
                    .DataGeracao = DataGeracao
                    .HoraGeracao = HoraGeracao

                    .CodEmpresa = oFilial.CodEmpresa
                    .NroFilial = oFilial.NroFilial
                    .CodGratificacao = oGratVal.CodGratificacao
                    .Exportado = ""

                    .Evento = "S-1040" ' Cargos
                    .versao = ""
                    .tpAmb = varDataIniValidade
                    .procEmi = 1
                    .verProc = "Mitadex_" & HSIS.VERSAO


                    .tpInscricao = Val(sTipoEmpresa)

                    ' For inscription type 1, the full CNPJ is used only when sFilTpAmb matches
                    ' one of the four listed values; any other value keeps only the first 8
                    ' characters. Other types use the CPF unchanged.
                    If .tpInscricao = 1 Then ' CNPJ (no caso, da matriz)
                        Select Case sFilTpAmb
                            Case 1015, 1040, 1074, 1163
                                .nrInscricao = sCnpjFilialResp
                            Case Else
                                .nrInscricao = VB.Left(sCnpjFilialResp, 8)
                        End Select
                    Else
                        .nrInscricao = sCnpjFilialResp
                    End If


                    ' Without history, the start of validity is the later of parameter 1 and the
                    ' competence as yyyy-MM, compared as text: "2021-01" against competence 202403
                    ' gives "2024-03". With history, the competence is always used.
                    If bHistAnterior = False Then
                        .dtIniValidade = dtIniValidade

                        If CStr(VB.Left(txeCompet.Text, 4) & "-" & VB.Right(txeCompet.Text, 2)) > dtIniValidade Then
                            .dtIniValidade = VB.Left(txeCompet.Text, 4) & "-" & VB.Right(txeCompet.Text, 2)
                        End If

                        .dtFimValidade = ""
                    Else
                        .dtIniValidade = VB.Left(txeCompet.Text, 4) & "-" & VB.Right(txeCompet.Text, 2)
                        .dtFimValidade = ""
                    End If

                    ' A value whose first four characters are not numeric, such as an empty or
                    ' malformed parameter, is cleared instead of being sent.
                    If Not VBLibrary.VB6Methods.IsNumeric6(VB.Left(.dtIniValidade, 4)) Then
                        .dtIniValidade = ""
                    End If

                    If Not VBLibrary.VB6Methods.IsNumeric6(VB.Left(.dtFimValidade, 4)) Then
                        .dtFimValidade = ""
                    End If

                    ' The comparison uses the text returned by ESO_Valida_Texto with limits of 100
                    ' and 6, not the raw gratification fields.
                    .descFuncao = ESO_Valida_Texto(VBLibrary.VB6SpecialMethods.ByVal6(oGratVal.Denominacao), 100)
                    If .descFuncao <> HdescFuncao Then
                        SaiForm = True
                        VetorAlt(6) = 1
                    End If


                    .CodCBO = ESO_Valida_Texto(VBLibrary.VB6SpecialMethods.ByVal6(oGratVal.CodCBO), 6)
                    If .CodCBO <> HcodCBO Then
                        SaiForm = True
                        VetorAlt(21) = 1
                    End If

                    .dtIniNovaValidadeAlt = ""
                    .dtFimNovaValidadeAlt = ""

                    'codigos novos
                    If bHistAnterior = False Then
                        ' A new code gets an all-zero key. It is saved and counted only when
                        ' BuscaChave finds no existing record, which keeps reruns from duplicating
                        ' it.
                        vbArquivoExportacao = False

                        .Operacao = "I"
                        .IndExportacao = "S"
                        .ChaveAlteracao = VBLibrary.VB6Methods.String6(40, "0")
                        .nroRecibo = ""


                        If Not .BuscaChave() Then
                            .idEvento = oModObj.CR_f77GetIdEvento(Val(sTipoEmpresa), .nrInscricao, VBLibrary.VB6SpecialMethods.ByVal6(.Evento))
                            linclusao = linclusao + 1
                            .Salva(1)
                        End If
                    Else
                        ' A changed code first gets an inclusion row carrying its flags; a
                        ' description change alone puts a 1 at position 6 of the key.
                        If SaiForm = True Then
                            vbArquivoExportacao = False
                            lRetorno = .BuscaChaveHistorico()
                            .Operacao = "I"
                            .IndExportacao = "S"
                            .ChaveAlteracao = ""
                            .nroRecibo = ""

                            For m = 1 To 40
                                .ChaveAlteracao = .ChaveAlteracao & CStr(VetorAlt(m))
                            Next m


                            If Not .BuscaChave() Then
                                .idEvento = oModObj.CR_f77GetIdEvento(Val(sTipoEmpresa), .nrInscricao, VBLibrary.VB6SpecialMethods.ByVal6(.Evento))
                                linclusao = linclusao + 1
                                .Salva(1)
                            End If


                            ' When the new start equals the historic start, BuscaRegHistorico is
                            ' called first, and this run's stamp and an "E" operation are then set
                            ' on the record before it is saved as an exclusion.
                            If .dtIniValidade = HdtIniValidade Then 'MESMO ANO
                                .BuscaRegHistorico()
                                .DataGeracao = DataGeracao
                                .HoraGeracao = HoraGeracao
                                .Operacao = "E"
                                .IndExportacao = "S"
                                .ChaveAlteracao = ""
                                .nroRecibo = ""
                                .Exportado = ""

                                If Not .BuscaChave() Then
                                    .idEvento = oModObj.CR_f77GetIdEvento(Val(sTipoEmpresa), .nrInscricao, VBLibrary.VB6SpecialMethods.ByVal6(.Evento))
                                    lexclusao = lexclusao + 1
                                    .Salva(1)
                                End If

                            Else 'MESMO ANO
                                ' Otherwise an alteration "A" is written: dtIniNovaValidadeAlt
                                ' takes the new start, and the end is computed below.
                                .BuscaRegHistorico()
                                .DataGeracao = DataGeracao
                                .HoraGeracao = HoraGeracao
                                .Operacao = "A"
                                .IndExportacao = "S"
                                .ChaveAlteracao = ""
                                .nroRecibo = ""
                                .Exportado = ""
                                .dtIniNovaValidadeAlt = .dtIniValidade


                                Dim iDataAux As Short
                                Dim iMesAux As Short
                                Dim varDataIniValidadeAux As String

                                ' The new end is the month before the competence. Month 1 wraps to
                                ' month 12 of the previous year, and month 7 gives month 6 of the
                                ' same year. Both are formatted as yyyy-MM.
                                iDataAux = Val(VB.Left(txeCompet.Text, 4))
                                iMesAux = Val(VB.Right(txeCompet.Text, 2))
                                iMesAux = iMesAux - 1
                                If iMesAux = 0 Then
                                    iMesAux = 12
                                    iDataAux = iDataAux - 1
                                End If

                                ' "000#" pads the year to four digits and "0#" pads the month to
                                ' two, so year 2024 with month 1 becomes "2023-12".
                                varDataIniValidadeAux = VBLibrary.VB6Methods.Format6(iDataAux, "000#", 0, 0) & "-" & VBLibrary.VB6Methods.Format6(iMesAux, "0#", 0, 0)
                                .dtFimNovaValidadeAlt = varDataIniValidadeAux


                                ' The flags set by the description and CBO comparison are cleared
                                ' so that the alteration key carries only position 24.
                                For m = 0 To 40
                                    VetorAlt(m) = 0
                                Next m

                                VetorAlt(24) = 1

                                For m = 1 To 40
                                    .ChaveAlteracao = .ChaveAlteracao & CStr(VetorAlt(m))
                                Next m

                                If Not .BuscaChave() Then
                                    .idEvento = oModObj.CR_f77GetIdEvento(Val(sTipoEmpresa), .nrInscricao, VBLibrary.VB6SpecialMethods.ByVal6(.Evento))
                                    lalteracao = lalteracao + 1
                                    .Salva(1)
                                End If


                            End If
                        End If
                    End If

                End With

                ' ===========================================================
                ' Alimentando a Barra de Progresso
                ContProgresso = ContProgresso + 1
                CR77Lib.oProgresso.CR_iTituloProcesso = "Processando ...Filial: " & oFilial.NroFilial
                ' CShort rounds the percentage: row 3 of 8 gives 37.5, which becomes 38.
                CR77Lib.oProgresso.CR_SetProgresso("Atualização Cargos (S-1040)...", CShort(ContProgresso * PctProgresso))
                oGratVal.LeProximo()

            Loop ' Tabela de cargos
            oFilial.LeProximo()
            ' DoEvents6 lets the form repaint between branches.
            VBLibrary.VB6Methods.DoEvents6()

        Loop

        If vbArquivoExportacao Then
            oResumo.CR_GravaTexto("O evento S-1040 NÃO foi gerado por não haver alterações nos dados!")
        End If

        ' The list is reloaded after all records are saved and before the totals are written.
        sCarregaLista()

        ' The stamp line appears only when something was saved, while the totals are always
        ' written; 2 inclusions and 1 alteration show 3 processed.
        If (linclusao + lalteracao + lexclusao) <> 0 Then
            oResumo.CR_GravaTexto("Geração " & DataGeracao & " - " & HoraGeracao)
            oResumo.CR_GravaTexto(" ")
        End If
        oResumo.CR_GravaTexto("Total de Registros Incluidos...................: " & linclusao)
        oResumo.CR_GravaTexto("Total de Registros Alterados...................: " & lalteracao)
        oResumo.CR_GravaTexto("Total de Registros Excluidos...................: " & lexclusao)
        oResumo.CR_GravaTexto("Total Geral de Registros Processados...........: " & linclusao + lalteracao + lexclusao)
        oResumo.CR_GravaTexto(" ")
        oResumo.CR_GravaTexto("FIM DA GERAÇÃO DO ARQUIVO " & Today & " - " & TimeOfDay)
        oResumo.CR_ExibeResumo(True)

        'Fecha arquivo log
        If iNroArquivo <> 0 Then VBLibrary.VB6FileMethods.FileClose6(New Integer() {iNroArquivo})

        oResumo = Nothing

' Normal completion, the early aborts and the error handler all end here, where the progress
' window is closed and the mouse pointer is restored.
Fim_Trans:

        CR77Lib.oProgresso.CR_Termina()

        Me.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault

        Exit Sub

Trata_Erro:

        lRetorno = CR77Lib.oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "S-1040 Atualização Cargos", 0)

        Resume Fim_Trans
        Resume

    End Sub

    ''' <summary>
    ''' Reads fixed positions of the selected list line: characters 1 to 10 give the date, 14 to 21
    ''' the time and 25 to 28 the branch number. These values select one generation run.
    ''' </summary>
    Private Sub CmdBusca_Click() Handles CmdBusca.Click
        Dim fField As Short

        On Error GoTo Trata_Erro

        Call sMontaGrid()

        Dim i As Short = 0

        GridHeader.Redraw = False

        With oEsoS1040

            .DataGeracao = VB.Left(lstLista.Text, 10)
            .HoraGeracao = Mid(lstLista.Text, 14, 8)

            .CodEmpresa = CR77LibLogin.HSIS.CodEmpresa
            .NroFilial = CShort(Mid(lstLista.Text, 25, 4))

            ' A nonempty midEvento narrows the set to a single event id.
            If midEvento <> "" Then
                .idEvento = midEvento
            End If

            .TotalSet = True

            .MontaSet()

            ' A nonzero Retorno means no rows matched, and the grid and export button are left as
            ' they are.
            If .Retorno <> 0 Then
                GoTo Fim_Trans
            End If

            Call sAlinhaCamposDetalhe()

            ' Only the header row is kept, so record i lands on grid row i, which the highlighting
            ' below relies on.
            GridHeader.Rows = 1

            Do While .Retorno = 0

                i = i + 1

                ' ADICIONA A NOVA LINHA AO FINAL DO GRID.
                GridHeader.AddItem(.DataGeracao & " " & Chr(9) _
                                    & .HoraGeracao & Chr(9) _
                                    & .CodEmpresa & Chr(9) _
                                    & .NroFilial & Chr(9) _
                                    & CR77Lib.oModObj.CR_f77GetNomeFilial(.CodEmpresa, .NroFilial) & Chr(9) _
                                    & .CodGratificacao & Chr(9) _
                                    & .descFuncao & Chr(9) _
                                    & .Operacao & Chr(9) _
                                    & .IndExportacao & Chr(9) _
                                    & .Exportado & Chr(9) _
                                    & .Evento & Chr(9) _
                                    & .versao & Chr(9) _
                                    & .idEvento & Chr(9) _
                                    & .tpAmb & Chr(9) _
                                    & .procEmi & Chr(9) _
                                    & "" & Chr(9) _
                                    & .verProc & Chr(9) _
                                    & .tpInscricao & Chr(9) _
                                    & .nrInscricao & Chr(9) _
                                    & .dtIniValidade & Chr(9) _
                                    & .dtFimValidade & Chr(9) _
                                    & .CodCBO & Chr(9) _
                                    & .nroRecibo & Chr(9) _
                                    & .dtIniNovaValidadeAlt & Chr(9) _
                                    & .dtFimNovaValidadeAlt & Chr(9) _
                                    & .ChaveAlteracao & Chr(9), -1)

                ' Key position n colours column n yellow (OLE &HFFFF), so flags 6, 21 and 24 mark
                ' the description, CBO and new-end columns.
                For fField = 1 To 25

                    If Mid(.ChaveAlteracao, fField, 1) = "1" Then
                        GridHeader.Col = fField
                        GridHeader.Row = i
                        GridHeader.CellBackColor = VBLibrary.VB6Support.FromOleColor6(&HFFFF)
                    End If

                Next

                Call .LeProximo()

            Loop

            ' With fewer than 14 records, the row count is taken from the grid height divided by
            ' 230, which pads the grid with blank rows.
            If i < 14 Then
                GridHeader.Rows = GridHeader.Height / 230
            End If

            If i > 0 Then
                Me.cmdExportacao.Enabled = True
            Else
                Me.cmdExportacao.Enabled = False
            End If

        End With

        ' This check runs after the row count and sets the final state of the export button: it is
        ' enabled only when ESO_Valida_Sem_Retorno_S1000 returns False, and otherwise a warning is
        ' shown.
        If Not ESO_Valida_Sem_Retorno_S1000() Then
            Me.cmdExportacao.Enabled = True
        Else
            Me.cmdExportacao.Enabled = False
            VBLibrary.VB6Methods.MsgBox6("ATENÇÃO - Não existe retorno do EVENTO S-1000!", MsgBoxStyle.Information, Nothing)
        End If

        Me.GridHeader.Redraw = True

Fim_Trans:

        ' Redraw is restored here as well, because the error and no-row paths skip the earlier
        ' statement.
        Me.GridHeader.Redraw = True

        Me.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault

        Exit Sub

Trata_Erro:

        ' The error is shown, and execution resumes at Fim_Trans so the grid redraws and the
        ' pointer is reset.
        X = CR77Lib.oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "CmdBusca_Click", 0)

        Resume Fim_Trans
        Resume

    End Sub
End Class
