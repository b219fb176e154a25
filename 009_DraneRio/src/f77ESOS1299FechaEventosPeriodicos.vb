' Maintains the S-1299 closing records of table ESO_S1299_FECHAMENTO_EVENTO for one company and
' competence. It lists generation runs, shows their rows in a 37-column grid, creates a new
' closing record, exports and signs it as XML, edits or deletes a row, and raises an S-3000
' exclusion for marked rows. Control usually runs from the competence box (txeCompet_Change calls
' sCarregaLista, which fills lstLista with date-time-filial lines), to a list click
' (CmdBusca_Click fills GridHeader from oEsoS1299), and then to the command buttons, which read
' keys back from the list text or from grid columns 1 to 5. Form_Load hands the database
' connection to every record object and must run before any handler uses them. oEsoS1299 is one
' shared instance, and each handler that uses it sets its key properties first.
Option Strict Off
Option Explicit On

Imports VBLibrary
Imports VB = Microsoft.VisualBasic

Friend Class f77ESOS1299FechaEventosPeriodicos
    Inherits VBLibrary.VB6Form
	''' <summary>
	''' Event id handed in through CR_IdEvento. When it is not empty, Form_Activate preloads that
	''' event and CmdBusca_Click limits the grid to it. Only Form_Unload clears it.
	''' </summary>
	Private midEvento As String = ""
	''' <summary>
	''' Single record object for the S-1299 table, shared by every handler. Callers set date, time,
	''' company, competence and filial before MontaSet, BuscaChave, Salva or Exclui, because the
	''' object keeps whatever an earlier handler left in it.
	''' </summary>
	Private oEsoS1299 As o77EsoS1299FechEvent = New o77EsoS1299FechEvent
	''' <summary>
	''' Summary log for cmdAtualizacao_Click, created at the start of each run and released at its
	''' end.
	''' </summary>
	Private oResumo As CRResMgr80.CRGerenciadorResumos
    ''' <summary>
    ''' Company lookup used for the company type; it is created with the form and released in
    ''' Form_Unload.
    ''' </summary>
    Public oEmp As CREmpMgr80.CRGerenciadorEmpresas = New CREmpMgr80.CRGerenciadorEmpresas
	Private oFilial As o76Filial = New o76Filial
	Private oParFil As o77ParametroFilialEsocial = New o77ParametroFilialEsocial
	''' <summary>
	''' Record object for the S-3000 exclusion rows written by cmdGeraExclEvento_Click.
	''' </summary>
	Private oExclEventos As o77EsoExclEventos = New o77EsoExclEventos
	''' <summary>
	''' Privilege indicator set in Form_Load and passed to CR_f76ChecaUsrPriv: level 2 for
	''' generating, exporting and saving, level 3 for deleting.
	''' </summary>
	Private lsUsrPrivInd As String = ""
	Private sTipoEmpresa As String = ""
	Private sNrInEmpresa As String = ""
	Private vtESIndCom() As TD_ESIndCom
	''' <summary>
	''' Responsible filial number from company parameter 1; cmdAtualizacao_Click and pGeraXML1299
	''' each reload it before use.
	''' </summary>
	Private iFilialResp As Short
	''' <summary>
	''' Receives the return values of message and error calls that are not otherwise checked.
	''' </summary>
	Private X As Short
	Dim idEvExcl As Boolean
	''' <summary>
	''' Write-only entry point for other screens; the value takes effect on the next Form_Activate.
	''' </summary>
	Public WriteOnly Property CR_IdEvento() As String
		Set(ByVal Value As String)
			midEvento = Value
		End Set
	End Property
	''' <summary>
	''' Activate fires on every activation, so while midEvento stays set the preload repeats
	''' whenever the form becomes active again.
	''' </summary>
	Private Sub Form_Activate() Handles MyBase.Activate

		If midEvento <> "" Then
			sCarregaTelaId()
		End If
		
	End Sub
	''' <summary>
	''' Looks up the record by IdEvento, doubling quotes so the id stays inside the SQL literal. It
	''' writes the record's competence into txeCompet, then selects the lstLista line whose date,
	''' time and filial match. Lines have sCarregaLista's layout "dd/mm/yyyy - hh:mm:ss - 0007":
	''' characters 1–10 are the date, 14–21 the time and 25–28 the padded filial. That is why Left
	''' 10, Mid 14/8 and Mid 25/4 are used. If no row has that id, nothing changes.
	''' </summary>
	Private Sub sCarregaTelaId()


        Dim sSql As String
        Dim rRst As ADODB.Recordset
        Dim li_linha As Integer

        sSql = ""
        sSql = sSql & " SELECT *"
        sSql = sSql & " FROM ESO_S1299_FECHAMENTO_EVENTO"
        sSql = sSql & " WHERE IdEvento = '" & Replace(midEvento, "'", "''") & "'"

        rRst = CR77LibLogin.HSIS.BDConexao.Execute(sSql)

        If Not rRst.EOF Then

            ' The competence is written before the matching loop, so any list reload caused by
            ' txeCompet_Change has already happened when the lines are compared.
            txeCompet.Text = rRst.Fields("Competencia").Value


            For li_linha = 0 To lstLista.ListCount - 1
                ' The date is compared after CDate6 conversion, the time as text and the filial
                ' through Val, so the list text "0007" equals a stored 7.
                If VB6Methods.CDate6(VB.Left(lstLista.get_List(li_linha), 10)) = rRst.Fields("DataGeracao").Value AndAlso Mid(lstLista.get_List(li_linha), 14, 8) = rRst.Fields("HoraGeracao").Value AndAlso Val(Mid(lstLista.get_List(li_linha), 25, 4)) = rRst.Fields("NroFilial").Value Then
                    lstLista.set_Selected(li_linha, True)
                End If
            Next

        End If


	End Sub
	''' <summary>
	''' Passes the grid and its column indexes to pCarregaTempRetorno, matching sMontaGrid: 36 is
	''' the return receipt, 3, 4 and 5 are company, competence and filial, 23 and 22 are the
	''' responsible's CPF and name, 12 and 13 are the assessment indicator and period, and 20 and 21
	''' are the inscription type and number.
	''' </summary>
	Private Sub cmd5011_Click() Handles cmd5011.Click
        CR77Lib.pCarregaTempRetorno("S-1299", "S-5011", GridHeader, 36, 3, 4, 5, 23, 22, 12, 13, 20, 21)
    End Sub

	''' <summary>
	''' Same column map as cmd5011_Click, with only the return event code changed, so a grid layout
	''' change must update both calls.
	''' </summary>
	Private Sub cmd5012_Click() Handles cmd5012.Click
        CR77Lib.pCarregaTempRetorno("S-1299", "S-5012", GridHeader, 36, 3, 4, 5, 23, 22, 12, 13, 20, 21)
    End Sub

	''' <summary>
	''' Generates one new S-1299 record for the competence in txeCompet and the responsible filial
	''' from company parameter 1. It validates the competence, stamps the run with the current date
	''' and time, and reads the company type, the filial inscription and filial parameters 20 and
	''' 630. It then deletes the competence's rows that are neither exported nor marked "E", fills
	''' oEsoS1299 and saves it. Finally it refreshes lstLista and shows the summary log. Every
	''' failed check jumps to sair before the DELETE, so nothing is written in that case.
	''' </summary>
	Private Sub cmdAtualizacao_Click() Handles cmdAtualizacao.Click
        Dim iContResp As Integer
        Dim iPercent As Double
        Dim sArq As Short
        Dim lsSQL As String = ""
        Dim iQtdFilEmp As Integer
        Dim dTimer As Double
        Dim lsAnoMes As String = ""
        Dim iPeriodoIni As Short
        Dim liPeriodoFechEvento As String = ""
        Dim lsIndAmb As String = ""
        Dim lsIndSincProc As String = ""
        Dim sCnpjcpf As String = ""
        Dim dataGeracao As Date
        Dim sHoraGeracao As String = ""
        Dim iQtdLidas As Integer
        Dim licompet As Integer

        On Error GoTo TrataErro

        ' Level 2 privilege is required, and a True result from CR_f77CtrGerEventoPrevio for
        ' S-1299 stops the run before any log or database work.
        If Not CR_f76ChecaUsrPriv(lsUsrPrivInd, 2) Then Exit Sub
        If (oModObj.CR_f77CtrGerEventoPrevio("S-1299")) Then
            'Data Base de Apuração inválida, manutenção em Data Eventos Previo deve ser efeutada.", vbCritical, "Crítica
            GoTo sair
        End If

        If sArq <> 0 Then
            VB6FileMethods.FileClose6(sArq)
        End If

        ' A new summary object per run keeps texts from an earlier run out of this log. The file
        ' name in the header ends with the station number padded to four digits, so station 12
        ' gives Log_S1299_0012.txt.
        oResumo = Nothing
        oResumo = New CRResMgr80.CRGerenciadorResumos

        With oResumo
            .CR_DirTemp = HSIS.DiretorioTemp
            .CR_NomeArquivo = "Log_S1299_"
            .CR_Formato = CRResMgr80.crEnumRESNomeArquivo.crTipo12
            .CR_NroEstacao = HSIS.NroEstacao
            .CR_Titulo = "Resumo de Geração do Evento S-1299"
            .CR_GravaTexto(HSIS.CodEmpresa & " - " & HSIS.NomeEmpresa)
            .CR_GravaTexto("Data Corrente: " & Today)
            .CR_GravaTexto("Hora Corrente: " & TimeOfDay)
            .CR_GravaTexto("Arquivo: " & HSIS.DiretorioTemp & "Log_S1299_" & VB.Right("0000" & HSIS.NroEstacao, 4) & ".txt")
            .CR_GravaTexto("----------------------------------------------------------------------------------------------------------------------------------------------------")
            .CR_GravaTexto(" ")
        End With

        'Validação Campo Competencia
        lsAnoMes = VB.Left(txeCompet.ClipText, 4) & VB.Right(txeCompet.ClipText, 2)
        ' Month 13 skips CR_fValidaCompetencia; any other month must make it return zero.
        ' Otherwise message 535 is shown and focus returns to the box.
        If VB.Right(txeCompet.ClipText, 2) <> "13" And oLib.CR_fValidaCompetencia(lsAnoMes) <> 0 Then
            oErr.CR_Msg(535, 16, "Crítica")
            txeCompet.SetFocus()
            GoTo sair
        End If

        ' ClipText holds six digits, YYYYMM. liPeriodoFechEvento inserts a hyphen, so YYYY03
        ' becomes YYYY-03 with indApuracao 1, while YYYY13 becomes YYYY-13 with indApuracao 2,
        ' which CmdBusca_Click shows as "2-13º Salário".
        lsAnoMes = txeCompet.ClipText
        iPeriodoIni = 1
        liPeriodoFechEvento = VB.Left(txeCompet.ClipText, 4) & "-" & VB.Right(txeCompet.ClipText, 2)
        If VB.Right(liPeriodoFechEvento, 2) = "13" Then iPeriodoIni = 2

        licompet = CInt(lsAnoMes)

        ' Pauses about one second before stamping, so this run's second-resolution time cannot
        ' equal a stamp taken just before it. Date and time are part of the key used by the list,
        ' the grid and the export UPDATE. The second condition ends the wait if Timer6 wraps to
        ' zero at midnight.
        dTimer = VB6Methods.Timer6()
        'aguardar 1 segundo
        Do While VB6Methods.Timer6() <= dTimer + 1 AndAlso VB6Methods.Timer6() >= dTimer
            System.Threading.Thread.Sleep(50)
        Loop

        ' Formatting Today and converting it back gives a date with no time part. The time is kept
        ' separately as "hh:mm:ss" text, the eight characters later cut from list lines with
        ' Mid(…, 14, 8).
        dataGeracao = CDate(VB6Methods.Format6(Today, "dd/mm/yyyy"))
        sHoraGeracao = VB6Methods.Format6(TimeOfDay, "hh:mm:ss")

        iQtdLidas = 0

        ' The progress window cannot be interrupted; iContResp and iPercent below decide how far
        ' the bar moves.
        oProgresso.CR_iAtivaGlobal = False
        oProgresso.CR_iPermiteInterromper = False
        oProgresso.CR_iTituloJanela = "Reabertura dos Eventos Periódicos (S-1298)"
        oProgresso.CR_iTituloProcesso = "Processando..."
        oProgresso.CR_SetProgresso("", 0)


        oEmp.CR_CodEmpresa = HSIS.CodEmpresa
        oEmp.CR_TotalSet = False
        oEmp.CR_BuscaEmpresas()

        ' A non-zero CR_Retorno from the company lookup ends the run before any write.
        ' sTipoEmpresa 1 later selects the filial's CNPJ, and any other value selects its CPF.
        If oEmp.CR_Retorno = 0 Then
            sTipoEmpresa = oEmp.CR_TipoEmpresa

        Else
            GoTo sair
        End If

        iFilialResp = Val(oModObj.CR_f77GetParamEmpESocial(HSIS.CodEmpresa, 1))


        ' Parameter 1 is mandatory: Val of an empty or non-numeric value gives 0 and stops the run
        ' with a message. If the filial lookup itself fails, sCnpjcpf stays empty and the record
        ' is still saved with an empty inscription number.
        If iFilialResp = 0 Then
            VB6Methods.MsgBox6("Defina a filial matriz/empregador em Parâmetros de Empresa eSocial (parâmetro nro. 1)!", MsgBoxStyle.Critical, "Crítica")
            GoTo sair
        Else
            oFilial.CodEmpresa = HSIS.CodEmpresa
            oFilial.NroFilial = iFilialResp
            oFilial.Habilitado = 9
            oFilial.TotalSet = False
            oFilial.MontaSet()

            If oFilial.Retorno = 0 Then

                If Val(sTipoEmpresa) = 1 Then
                    sCnpjcpf = oFilial.CGCCompleto
                Else
                    sCnpjcpf = oFilial.CPFNumero
                End If
            End If

        End If


        ' Filial parameter 20 is optional and only decides how much of the CNPJ becomes
        ' nrInscricao. Parameter 630 is required and becomes tpAmb; without it the run stops with
        ' a message.
        oParFil.FilCodEmpresa = HSIS.CodEmpresa
        oParFil.FilNroFilial = iFilialResp
        oParFil.FilNroSequencial = 20
        oParFil.MontaSet()

        If oParFil.Retorno = 0 Then
            lsIndSincProc = oParFil.FilConteudoParam

        End If
        'Parametros Filiais
        oParFil.FilCodEmpresa = HSIS.CodEmpresa
        oParFil.FilNroFilial = iFilialResp
        oParFil.FilNroSequencial = 630
        oParFil.MontaSet()
        If oParFil.Retorno = 0 Then
            lsIndAmb = oParFil.FilConteudoParam
        Else
            VB6Methods.MsgBox6("Informe o parâmetro de Filial nº 630", MsgBoxStyle.Information)
            GoTo sair
        End If

        ' Counts the company's filiais to size each progress step: 4 filiais give an iPercent of
        ' 25. With none, iPercent stays 0 and the bar only jumps to 100 at the end.
        oFilial.CodEmpresa = HSIS.CodEmpresa
        oFilial.Habilitado = 9
        oFilial.TotalSet = True
        oFilial.MontaSet()

        iQtdFilEmp = 0
        While oFilial.Retorno = 0
            iQtdFilEmp = iQtdFilEmp + 1
            oFilial.LeProximo()
        End While
        If iQtdFilEmp = 0 Then

        Else
            iPercent = 100 / iQtdFilEmp
            iContResp = 0

        End If

        ' The set is reopened because the counting loop leaves oFilial past its last row. The
        ' record's CodEmpresa and the progress title below take their values from the row this
        ' MontaSet lands on.
        oFilial.CodEmpresa = HSIS.CodEmpresa
        oFilial.Habilitado = 9
        oFilial.TotalSet = True
        oFilial.MontaSet()

        '---------------------------------------------------------------------------------------------------------------------------------
        'GERACAO S-1299
        '---------------------------------------------------------------------------------------------------------------------------------

        lsSQL = " DELETE FROM ESO_S1299_FECHAMENTO_EVENTO "
        ' Rows already exported ("S") or marked "E" by cmdGeraExclEvento_Click are kept, so
        ' regenerating a competence only replaces drafts. Under SQL null rules, a row whose
        ' exportado is NULL matches neither comparison and is kept as well. Competencia is
        ' compared as an unquoted number.
        lsSQL = lsSQL & " WHERE (exportado <> 'S' AND exportado <> 'E') "
        lsSQL = lsSQL & " AND competencia = " & txeCompet.ClipText
        lsSQL = lsSQL & " AND CodEmpresa = '" & Replace(HSIS.CodEmpresa, "'", "''") & "'"

        HSIS.BDConexao.Execute(lsSQL)

        ' The empty Exportado makes this new row a draft that the next run's DELETE may remove. A
        ' newly generated record always has indRetificacao 1 and an empty nrRecibo.
        With oEsoS1299
            .DataGeracao = dataGeracao
            .HoraGeracao = sHoraGeracao
            .CodEmpresa = oFilial.CodEmpresa
            .NroFilial = iFilialResp
            .Competencia = txeCompet.ClipText

            .indApuracao = iPeriodoIni

            .perApuracao = liPeriodoFechEvento

            .IndExportacao = "S"
            .Exportado = ""
            .Evento = "S-1299"
            .versao = ""
            .nrRecibo = ""


            .indRetificacao = 1



            .nrRecibo = ""


            ' For inscription type 1, the full CNPJ is kept only when parameter 20 holds one of
            ' the four listed codes. Otherwise only the first eight characters are used, so a
            ' 14-digit CNPJ keeps its leading 8. Other types use the CPF unchanged.
            .tpInscricao = Val(sTipoEmpresa)
            If .tpInscricao = 1 Then
                Select Case lsIndSincProc
                    Case "1015", "1040", "1074", "1163"
                        .nrInscricao = sCnpjcpf
                    Case Else
                        .nrInscricao = VB.Left(sCnpjcpf, 8)
                End Select

            Else
                .nrInscricao = sCnpjcpf
            End If


            ' tpAmb comes from parameter 630. sCarregaLista filters on gTipoAmbAtualeSocial, so
            ' the new run appears in the list only when the two values agree.
            .tpAmb = lsIndAmb
            .procEmi = 1

            'Inclusão Versão Sistema
            .verProc = "Mitadex_" & CR77LibLogin.HSIS.VERSAO

            ' Responsible-person data comes from filial parameters 210, 220, 230 and 260, each
            ' passed through ESO_Valida_Texto with limits 70, 11, 13 and 60.
            .nmResp = ESO_Valida_Texto(oModObj.CR_f77GetParamFilialESocial(.CodEmpresa, iFilialResp, 210), 70)
            .cpfResp = ESO_Valida_Texto(oModObj.CR_f77GetParamFilialESocial(.CodEmpresa, iFilialResp, 220), 11)
            .telefone = ESO_Valida_Texto(oModObj.CR_f77GetParamFilialESocial(.CodEmpresa, iFilialResp, 230), 13)
            .email = ESO_Valida_Texto(oModObj.CR_f77GetParamFilialESocial(.CodEmpresa, iFilialResp, 260), 60)

            ' Each evt* flag is "S" when fGetEventoMovtoCompetencia finds an exported row with a
            ' return receipt in that event's table for the company and competence, and "N"
            ' otherwise. Remuneration falls back to the S-1202 table only when S-1200 gave "N", so
            ' either table is enough.
            .evtRemun = fGetEventoMovtoCompetencia(CStr(.CodEmpresa), iFilialResp, CInt(.Competencia), "ESO_S1200_REMUN")


            If .evtRemun = "N" Then

                .evtRemun = fGetEventoMovtoCompetencia(CStr(.CodEmpresa), iFilialResp, CInt(.Competencia), "ESO_S1202_RMRPPS")

            End If

            .evtPgtos = fGetEventoMovtoCompetencia(CStr(.CodEmpresa), iFilialResp, CInt(.Competencia), "ESO_S1210_PAGTO_REND_TRAB")
            .evtAqProd = fGetEventoMovtoCompetencia(CStr(.CodEmpresa), iFilialResp, CInt(.Competencia), "ESO_S1250_MENSAL_AQS_PRODUCAO")
            .evtComProd = fGetEventoMovtoCompetencia(CStr(.CodEmpresa), iFilialResp, CInt(.Competencia), "ESO_S1260_MENSAL_COM_PRODUCAO")
            .evtContratAvNP = fGetEventoMovtoCompetencia(CStr(.CodEmpresa), iFilialResp, CInt(.Competencia), "ESO_S1270_CAD_TRAB_AVUL_NP")
            .evtInfoComplPer = fGetEventoMovtoCompetencia(CStr(.CodEmpresa), iFilialResp, CInt(.Competencia), "ESO_S1280_INFO_COMPL_PERIODIC")


            ' compSemMovto comes from company parameter 2; pGeraXML1299 sends it only when all six
            ' flags are stored as "N".
            .compSemMovto = oModObj.CR_f77GetParamEmpESocial(HSIS.CodEmpresa, 2)


            .nrReciboRetorno = ""
            ' idEvento is built by CR_f77GetIdEvento from inscription type and number. BuscaChave
            ' and Salva(1) then write the row; mode 1 is also used for the new exclusion record,
            ' while edits use 2.
            .idEvento = oModObj.CR_f77GetIdEvento(Val(sTipoEmpresa), .nrInscricao, CStr(.Evento))

            .BuscaChave()
            iQtdLidas = iQtdLidas + 1
            .Salva(1)

        End With

        ' Only one record is written per run, so the bar moves one step of iPercent before being
        ' set to 100.
        iContResp = iContResp + 1

        oProgresso.CR_iTituloProcesso = "Processando ...Filial: " & CStr(oFilial.NroFilial)

        oProgresso.CR_SetProgresso("Fechamento dos Eventos Periódicos (S-1299)...", (iContResp * iPercent))

        oProgresso.CR_iTituloProcesso = "Aguarde finalizando processo..."
        oProgresso.CR_SetProgresso("Fechamento dos Eventos Periódicos (S-1299)...", 100)

        ' Reloading the list makes the new run selectable for the grid and for export.
        sCarregaLista()

        ' The generation stamp is logged only when a record was written; the total line below is
        ' always logged.
        If iQtdLidas <> 0 Then
            oResumo.CR_GravaTexto("Geração " & dataGeracao & " - " & sHoraGeracao)
            oResumo.CR_GravaTexto(" ")
        End If


        oResumo.CR_GravaTexto("Total Registros Processados...........: " & iQtdLidas)
        oResumo.CR_GravaTexto(" ")

        oResumo.CR_GravaTexto("FIM DA GERAÇÃO DO ARQUIVO " & Today & " - " & TimeOfDay)
        ' The log is shown only on normal completion; the error path skips it.
        oResumo.CR_ExibeResumo(True)

        If sArq <> 0 Then
            VB6FileMethods.FileClose6(sArq)
        End If

        oResumo = Nothing

' Reached after success, failed checks and errors alike; it always closes the progress window and
' restores the mouse pointer.
sair:

        oProgresso.CR_Termina()

        Me.MousePointer = VBRUN.MousePointerConstants.vbDefault
        Exit Sub

TrataErro:
        ' The error is reported and control resumes at sair, so the summary is not shown, but a
        ' DELETE that already ran is not undone.
        oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "S-1299 Fechamento dos Eventos Periódicos ", 0)
        Resume sair
        Resume

    End Sub

	''' <summary>
	''' Fills GridHeader with the records of the run selected in lstLista. It needs a six-digit
	''' competence, a valid month (13 exempt) and edit masks 4, 5 and 20; mask 4 formats
	''' nrInscricao. The key comes from the list text: date (characters 1–10), time (14–21) and
	''' filial (last 4). When midEvento is set, the search is also limited to that event. Each
	''' record adds one row, followed by 30 blank rows. Export is enabled only when at least one
	''' record was found.
	''' </summary>
	Private Sub CmdBusca_Click() Handles CmdBusca.Click


        Dim i As Short
        Dim iImpBusca As Short
        Dim lsAnoMes As String = ""
        Dim lsNomeMasc04 As String = ""
        Dim lsMascEdicao As String = ""
        Dim lsNomeMasc05 As String = ""
        Dim lsMascEdicao05 As String = ""
        Dim lsNomeMasc20 As String = ""
        Dim lsMascEdicao20 As String = ""


        On Error GoTo TrataErro

        ' Fewer than six digits means the competence is still being typed, so the grid and export
        ' button are left as they are.
        If VB6Methods.Len6(txeCompet.ClipText) <> 6 Then
            Exit Sub
        End If


        cmdExportacao.Enabled = False


        lsAnoMes = VB.Left(txeCompet.ClipText, 4) & VB.Right(txeCompet.ClipText, 2)
        ' Same competence check as in cmdAtualizacao_Click; a failure jumps to SAIR with the
        ' export button already disabled.
        If VB.Right(txeCompet.ClipText, 2) <> "13" And oLib.CR_fValidaCompetencia(lsAnoMes) <> 0 Then
            X = oErr.CR_Msg(535, 16, "Crítica")
            txeCompet.SetFocus()
            GoTo SAIR
        End If

        'Empresa
        If oModObj.CR_fGetMascEdicao(4, "global", lsNomeMasc04, lsMascEdicao) > 0 Then
            X = oErr.CR_Msg(30, 64, "Crítica")
            CRTBAR1.CR_SetBarra("0")
            Exit Sub
        End If

        'Filial
        If oModObj.CR_fGetMascEdicao(5, "global", lsNomeMasc05, lsMascEdicao05) > 0 Then

            X = oErr.CR_Msg(31, 64, "Crítica")
            CRTBAR1.CR_SetBarra("0")
            Exit Sub
        End If

        If oModObj.CR_fGetMascEdicao(20, "global", lsNomeMasc20, lsMascEdicao20) > 0 Then

            X = oErr.CR_Msg(32, 64, "Crítica")
            CRTBAR1.CR_SetBarra("0")
            Exit Sub
        End If

        Call sMontaGrid()

        iImpBusca = 0


        With oEsoS1299


            .DataGeracao = VB.Left(lstLista.Text, 10)
            .HoraGeracao = Mid(lstLista.Text, 14, 8)
            .CodEmpresa = HSIS.CodEmpresa
            .Competencia = txeCompet.ClipText
            .NroFilial = VB.Right(lstLista.Text, 4)

            If midEvento <> "" Then
                .idEvento = midEvento
            End If

            .TotalSet = False
            .MontaSet()

            ' A non-zero Retorno means no matching record. The grid keeps the empty layout from
            ' sMontaGrid and export stays disabled.
            If .Retorno Then
                GoTo SAIR
            End If

            GridHeader.Redraw = False
            GridHeader.Rows = 1


            While .Retorno = 0
                iImpBusca = iImpBusca + 1
                ' The tab-separated row must follow sMontaGrid's 37 columns. Column 0 is left
                ' blank for the selection picture, 14, 18, 26 and 29 stay empty, 35 holds
                ' movFinancSocios and 36 holds the return receipt that cmdSelecionaTodos_Click
                ' requires. Flags show "S-Sim" only for "S" and "N-Não" for any other value.
                ' indApuracao 2 shows "2-13º Salário"; anything else shows "1-Folha Mensal".
                GridHeader.AddItem(" " & vbTab & .DataGeracao & vbTab & .HoraGeracao & vbTab & .CodEmpresa & vbTab & .Competencia & vbTab & .NroFilial & vbTab & oModObj.CR_f77GetNomeFilial(.CodEmpresa, .NroFilial) & vbTab & .IndExportacao & vbTab & IIf(.Exportado = "", " ", .Exportado) & vbTab & .Evento & vbTab & .versao & vbTab & .idEvento & vbTab & IIf(.indApuracao = 2, "2-13º Salário", "1-Folha Mensal") & vbTab & .perApuracao & vbTab & "" & vbTab & IIf(.nrRecibo = "", " ", .nrRecibo) & vbTab & .tpAmb & vbTab & .procEmi & vbTab & "" & vbTab & .verProc & vbTab & .tpInscricao & vbTab & VB6Methods.Format6(.nrInscricao, lsMascEdicao) & vbTab & .nmResp & vbTab & .cpfResp & vbTab & .telefone & vbTab & .email & vbTab & "" & vbTab & IIf(.evtRemun = "S", "S-Sim", "N-Não") & vbTab & IIf(.evtPgtos = "S", "S-Sim", "N-Não") & vbTab & "" & vbTab & IIf(.evtAqProd = "S", "S-Sim", "N-Não") & vbTab & IIf(.evtComProd = "S", "S-Sim", "N-Não") & vbTab & IIf(.evtContratAvNP = "S", "S-Sim", "N-Não") & vbTab & IIf(.evtInfoComplPer = "S", "S-Sim", "N-Não") & vbTab & .compSemMovto & vbTab & IIf(.movFinancSocios = "S", "S-Sim", "N-Não") & vbTab & .nrReciboRetorno)
                .LeProximo()
            End While

            ' With fewer than 14 records, the row count is reset to the control height divided by
            ' 230. The 30 blank rows that follow have an empty column 1, which the click handlers
            ' treat as "no record".
            If iImpBusca < 14 Then
                GridHeader.Rows = GridHeader.Height / 230
            End If

            For i = 1 To 30
                GridHeader.AddItem(" ")
            Next
            If iImpBusca > 0 Then
                cmdExportacao.Enabled = True
            Else
                cmdExportacao.Enabled = False
            End If

        End With


SAIR:

        GridHeader.Redraw = True

        Me.MousePointer = VBRUN.MousePointerConstants.vbDefault

        Exit Sub
TrataErro:
        X = oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "CmdBusca_Click", 0)

        Resume SAIR
        Resume
    End Sub

	''' <summary>
	''' Removes the selection picture from column 0 of every row whose column 1 is not empty,
	''' undoing cmdSelecionaTodos_Click.
	''' </summary>
	Private Sub cmdDesmarcaTodos_Click()

        Dim i As Short

        For i = 1 To GridHeader.Rows - 1
            GridHeader.Row = i
            GridHeader.Col = 1
            If GridHeader.Text <> "" Then
                GridHeader.Col = 0
                GridHeader.CellPicture = VB6Methods.LoadPicture6()
            End If

        Next i

    End Sub


    ''' <summary>
    ''' Privilege level 2 is checked here and again inside pGeraXML1299.
    ''' </summary>
    Private Sub cmdExportacao_Click() Handles cmdExportacao.Click


        If CR_f76ChecaUsrPriv(lsUsrPrivInd, 2) = False Then Exit Sub

        Call pGeraXML1299()


    End Sub
	''' <summary>
	''' Builds the S-1299 XML for the run selected in lstLista and writes it through HGeraXML into
	''' gCaminhoGeraXMLeSocial. It then signs the file with HAssinaXML, and when both steps return
	''' zero it marks the row Exportado "S". Only the first row of the query becomes an event.
	''' Failures add the event id and the generator or signer code to lsMsg, which the final warning
	''' shows. Success also calls CR_f77CtrGerEventoSet for S-1299.
	''' </summary>
	Private Sub pGeraXML1299()


        Dim iRetHAssinaXML As Short
        Dim iPercent As Double
        Dim bArqGerado As Boolean
        Dim lsSQL As String = ""
        Dim rRst As ADODB.Recordset
        Dim rsCab As Object = Nothing
        Dim soXMLHeader As New HGeraXML.NS_ClsGeraXML.ClsGeraXML
        Dim soXMLAssinado As New HAssinaXML.ClsAssinaXML
        Dim iRet As Short
        Dim lsMsg As String = ""
        Dim iQtdEventos As Integer
        Dim iContEventos As Short
        Dim lsMatFil As String = ""
        Dim lsNrInsc As String
        Dim sIdentif_HGERA As String

        On Error GoTo TrataErro



        If CR_f76ChecaUsrPriv(lsUsrPrivInd, 2) = False Then Exit Sub

        ' Reloaded here because an export can run without cmdAtualizacao_Click in the same
        ' session.
        iFilialResp = Val(oModObj.CR_f77GetParamEmpESocial(HSIS.CodEmpresa, 1))

        ' Filial parameter 630, the value cmdAtualizacao_Click stores as tpAmb, decides the
        ' filter. "1" adds a clause that skips already exported rows; any other value, or "0" when
        ' the parameter is missing, lets an exported row be sent again.
        oParFil.FilCodEmpresa = HSIS.CodEmpresa
        oParFil.FilNroFilial = iFilialResp
        oParFil.FilNroSequencial = 630
        oParFil.MontaSet()

        If oParFil.Retorno = 0 Then
            lsMatFil = oParFil.FilConteudoParam
        Else
            lsMatFil = "0"
        End If

        ' Despite its name, lsNrInsc holds the generation date from the list line and
        ' sIdentif_HGERA holds its time. Both go to ESO_ContaReg together with company, table and
        ' parameter 630.
        lsNrInsc = VB.Left(lstLista.Text, 10)
        sIdentif_HGERA = Mid(lstLista.Text, 14, 8)

        iQtdEventos = ESO_ContaReg(lsNrInsc, sIdentif_HGERA, HSIS.CodEmpresa, "ESO_S1299_FECHAMENTO_EVENTO", lsMatFil)

        ' iPercent is the share per event: 4 counted rows give 25, and with 0 it stays 0.
        If iQtdEventos Then
            iPercent = 100 / iQtdEventos
        End If


        '--------------------------------------------------------------------
        'MONTA SQL CABEÇALHO DE EVENTO A HGERAR\EXPORTAR
        '--------------------------------------------------------------------
        lsSQL = ""
        ' The query is written in the placeholder form that oSQL.CR_Traduz rewrites for the active
        ' database. If translation fails, the error is shown and the method returns before any
        ' file work.
        lsSQL = lsSQL & " SELECT * FROM ESO_S1299_FECHAMENTO_EVENTO "
        lsSQL = lsSQL & " WHERE DataGeracao = @" & VB.Left(lstLista.Text, 10)
        lsSQL = lsSQL & " AND HoraGeracao = $[" & Mid(lstLista.Text, 14, 8) & "]"
        lsSQL = lsSQL & " AND CodEmpresa = $[" & HSIS.CodEmpresa & "]"
        lsSQL = lsSQL & " AND Evento = $[S-1299]"
        If lsMatFil = "1" Then
            lsSQL = lsSQL & " AND (Exportado Is Null OR Exportado <> $[S]) "
        End If

        If oSQL.CR_Traduz(lsSQL) Then
            rRst = HSIS.BDConexao.Execute(oSQL.CR_SQLGerado)
        Else
            iRet = oErr.CR_ExibeErros(1019, oSQL.CR_MsgErro & vbNewLine & oSQL.CR_SQLGerado, 16, "Método: MontaSet", 0)
            Exit Sub
        End If

        ' With no rows, bArqGerado stays False and only the "no XML generated" warning appears.
        If Not rRst.EOF Then
            bArqGerado = True

            'cria registro header HGERA
            iContEventos = 0
            rsCab = New HGeraXML.NS_evtFechaEvPer.eSocial
            iContEventos = iContEventos + 1
            ' Null columns become "" for text fields and 0 for numeric ones, so the generator
            ' always receives a value.
            rsCab.EvtFechaEvPer.Id = If(VB6VariantMethods.IsNull6(rRst.Fields("idEvento").Value), "", rRst.Fields("idEvento").Value)
            rsCab.EvtFechaEvPer.ideEvento.indApuracao = If(VB6VariantMethods.IsNull6(rRst.Fields("indApuracao").Value), 0, rRst.Fields("indApuracao").Value)
            rsCab.EvtFechaEvPer.ideEvento.perApur = If(VB6VariantMethods.IsNull6(rRst.Fields("perApuracao").Value), "", rRst.Fields("perApuracao").Value)

            rsCab.EvtFechaEvPer.ideEvento.tpAmb = If(VB6VariantMethods.IsNull6(rRst.Fields("tpAmb").Value), 0, rRst.Fields("tpAmb").Value)
            rsCab.EvtFechaEvPer.ideEvento.procEmi = If(VB6VariantMethods.IsNull6(rRst.Fields("procEmi").Value), 0, rRst.Fields("procEmi").Value)
            rsCab.EvtFechaEvPer.ideEvento.verProc = If(VB6VariantMethods.IsNull6(rRst.Fields("verProc").Value), "", rRst.Fields("verProc").Value)

            rsCab.EvtFechaEvPer.ideEmpregador.tpInsc = If(VB6VariantMethods.IsNull6(rRst.Fields("tpInscricao").Value), 0, rRst.Fields("tpInscricao").Value)
            rsCab.EvtFechaEvPer.ideEmpregador.nrInsc = If(VB6VariantMethods.IsNull6(rRst.Fields("nrInscricao").Value), "", rRst.Fields("nrInscricao").Value)

            rsCab.EvtFechaEvPer.ideRespInf.nmResp = If(VB6VariantMethods.IsNull6(rRst.Fields("nmResp").Value), "", rRst.Fields("nmResp").Value)
            rsCab.EvtFechaEvPer.ideRespInf.cpfResp = If(VB6VariantMethods.IsNull6(rRst.Fields("cpfResp").Value), "", rRst.Fields("cpfResp").Value)
            rsCab.EvtFechaEvPer.ideRespInf.telefone = If(VB6VariantMethods.IsNull6(rRst.Fields("telefone").Value), "", rRst.Fields("telefone").Value)

            ' An email that is Null or empty is passed as Empty6 instead of an empty string.
            rsCab.evtFechaEvPer.ideRespInf.email = If(VB6VariantMethods.IsNull6(rRst.Fields("email").Value), VB6VariantMethods.Empty6, If(rRst.Fields("email").Value = "", VB6VariantMethods.Empty6, rRst.Fields("email").Value))

            ' Each infoFech flag becomes "S" only when the stored value is exactly "S"; anything
            ' else is sent as "N".
            rsCab.evtFechaEvPer.infoFech.evtRemun = If(rRst.Fields("evtRemun").Value = "S", "S", "N")
            rsCab.evtFechaEvPer.infoFech.evtPgtos = If(rRst.Fields("evtPgtos").Value = "S", "S", "N")
            rsCab.evtFechaEvPer.infoFech.evtAqProd = If(rRst.Fields("evtAqProd").Value = "S", "S", "N")
            rsCab.evtFechaEvPer.infoFech.evtComProd = If(rRst.Fields("evtComProd").Value = "S", "S", "N")
            rsCab.evtFechaEvPer.infoFech.evtContratAvNP = If(rRst.Fields("evtContratAvNP").Value = "S", "S", "N")
            rsCab.evtFechaEvPer.infoFech.evtInfoComplPer = If(rRst.Fields("evtInfoComplPer").Value = "S", "S", "N")

            ' compSemMovto is sent only when all six flags are stored as non-null "N". If any flag
            ' is "S" or Null, it is sent as Empty6; for example, evtPgtos "S" blanks it even when
            ' the parameter holds a value.
            If Not VB6VariantMethods.IsNull6(rRst.Fields("evtRemun").Value) AndAlso rRst.Fields("evtRemun").Value = "N" AndAlso
                Not VB6VariantMethods.IsNull6(rRst.Fields("evtPgtos").Value) AndAlso rRst.Fields("evtPgtos").Value = "N" AndAlso
                Not VB6VariantMethods.IsNull6(rRst.Fields("evtAqProd").Value) AndAlso rRst.Fields("evtAqProd").Value = "N" AndAlso
                Not VB6VariantMethods.IsNull6(rRst.Fields("evtComProd").Value) AndAlso rRst.Fields("evtComProd").Value = "N" AndAlso
                Not VB6VariantMethods.IsNull6(rRst.Fields("evtContratAvNP").Value) AndAlso rRst.Fields("evtContratAvNP").Value = "N" AndAlso
                Not VB6VariantMethods.IsNull6(rRst.Fields("evtInfoComplPer").Value) AndAlso rRst.Fields("evtInfoComplPer").Value = "N" Then

                rsCab.evtFechaEvPer.infoFech.compSemMovto = If(VB6VariantMethods.IsNull6(rRst.Fields("compSemMovto").Value), VB6VariantMethods.Empty6, If(rRst.Fields("compSemMovto").Value = "", VB6VariantMethods.Empty6, rRst.Fields("compSemMovto").Value))
            Else
                rsCab.evtFechaEvPer.infoFech.compSemMovto = VB6VariantMethods.Empty6
            End If


            oProgresso.CR_iTituloProcesso = "Processando... "
            oProgresso.CR_iTituloJanela = "Gerando Dados para Emissão do XML"

            oProgresso.CR_SetProgresso("Gerando envio do Evento ao Ambiente do eSocial...", (iContEventos * iPercent))

            ' An empty output path stops the export with a message and closes the progress window.
            ' A missing folder is created with MkDir before the file is written.
            If gCaminhoGeraXMLeSocial = "" Then
                VB6Methods.MsgBox6("Informe o parâmetro de empresa nº 4", MsgBoxStyle.Information)
                oProgresso.CR_Termina()
                Exit Sub
            End If

            'VERIFICA EXISTÊNCIA DA PASTA PARA GRAVAÇÃO DO ARQUIVO XML A GERAR PELO HGERA
            If VB6Methods.Dir6(gCaminhoGeraXMLeSocial, FileAttribute.Directory) = "" Then
                MkDir(gCaminhoGeraXMLeSocial)
            End If

            'Gera arquivo XML "Cabeçalho" do Evento
            '------------------------------------------------------------------------------

            soXMLHeader.CaminhoArquivo = gCaminhoGeraXMLeSocial
            ' Signing runs only when generation returns hSemErros. It works on S1299_ plus the
            ' event id plus .xml in the same folder, using the certificate serial and path
            ' globals.
            iRet = soXMLHeader.GerarArquivo(HGeraXML.NS_ClsGeraXML.ClsGeraXML.hTipoArquivoXSD.e2_4_02eSocial, rsCab)

            If iRet = HGeraXML.NS_ClsGeraXML.ClsGeraXML.hErros.hSemErros Then
                iRetHAssinaXML = soXMLAssinado.AssinarArquivo(gCaminhoGeraXMLeSocial & "S1299_" & If(VB6VariantMethods.IsNull6(rRst.Fields("idEvento").Value), "", rRst.Fields("idEvento").Value) & ".xml",
                                                            vSerialCertificado,
                                                            vCaminhoCertificado)
            End If
            '------------------------------------------------------------------------------

            If iRet Then
                bArqGerado = False
                lsMsg = lsMsg & " " & rRst.Fields("idEvento").Value & " - HGERA " & iRet

            ElseIf iRetHAssinaXML Then
                bArqGerado = False
                lsMsg = lsMsg & " " & rRst.Fields("idEvento").Value & " - HASSINA " & iRetHAssinaXML

            Else
                ' Adding idEvento to the run key marks only the exported event, leaving other rows
                ' of the same run unchanged.
                lsSQL = ""
                lsSQL = lsSQL & " UPDATE ESO_S1299_FECHAMENTO_EVENTO SET "
                lsSQL = lsSQL & " Exportado = $[S] "

                lsSQL = lsSQL & " WHERE DataGeracao = @" & VB.Left(lstLista.Text, 10)
                lsSQL = lsSQL & " AND HoraGeracao = $[" & Mid(lstLista.Text, 14, 8) & "]"
                lsSQL = lsSQL & " AND CodEmpresa = $[" & HSIS.CodEmpresa & "]"
                lsSQL = lsSQL & " AND Evento = $[S-1299]"

                lsSQL = lsSQL & " AND idEvento = $[" & rRst.Fields("idEvento").Value & "]"


                If oSQL.CR_Traduz(lsSQL) Then
                    HSIS.BDConexao.Execute(oSQL.CR_SQLGerado)
                Else
                    iRet = oErr.CR_ExibeErros(1019, oSQL.CR_MsgErro & vbNewLine & oSQL.CR_SQLGerado, 16, "Método: MontaSet", 0)
                    Exit Sub
                End If
            End If

        End If

        ' The bar is set to 100 whether or not a file was produced.
        oProgresso.CR_SetProgresso("Gerando envio do Evento ao Ambiente do eSocial...", 100)

        oProgresso.CR_Termina()

        ' Pending window messages are processed before the result message box appears.
        VB6Methods.DoEvents6()

        If bArqGerado Then
            VB6Methods.MsgBox6("Arquivos XML gerados com sucesso em " & gCaminhoGeraXMLeSocial & " ", MsgBoxStyle.Information)
            ' The success call is made only when a file was generated and signed.
            Call oModObj.CR_f77CtrGerEventoSet("S-1299")
        Else
            VB6Methods.MsgBox6("ATENÇÃO - Não houve geração de arquivos XML!" & lsMsg, MsgBoxStyle.Exclamation)
        End If

        rRst = Nothing

        Exit Sub

' The handler closes the progress window and shows the error; a row is marked exported only after
' both generation and signing succeed.
TrataErro:
        oProgresso.CR_Termina()
        iRet = oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Exportação XML ambiente eSocial Lin.: " & Erl, 0)


    End Sub

	''' <summary>
	''' Handles every grid row whose column-0 picture is picOk.Picture, as set by
	''' cmdSelecionaTodos_Click. It loads the S-1299 records for the key read from the grid's RowSel
	''' row and writes one S-3000 exclusion record that points at the original return receipt. It
	''' then marks every loaded S-1299 record Exportado "E". The exclusion is stamped with the
	''' current date and time after a one-second pause, as in cmdAtualizacao_Click. The S-3000
	''' itself is sent from its own screen.
	''' </summary>
	Private Sub cmdGeraExclEvento_Click()


        Dim dTimer As Double
        Dim dtAtualExc As Date
        Dim sHrAtualExc As String = ""
        Dim li_cont As Short
        Dim bOK_GerouEvento As Boolean
        Dim iRet As Short

        ' Do…Loop Until form of the one-second pause; it also ends if Timer6 wraps past midnight.
        dTimer = VB6Methods.Timer6()
        Do
            System.Threading.Thread.Sleep(50)
        Loop Until VB6Methods.Timer6() > dTimer + 1 OrElse VB6Methods.Timer6() < dTimer

        dtAtualExc = CDate(VB6Methods.Format6(Today, "dd/mm/yyyy"))
        sHrAtualExc = VB6Methods.Format6(TimeOfDay, "hh:mm:ss")

        bOK_GerouEvento = False
        iRet = 0

        For li_cont = 1 To GridHeader.Rows - 1

            GridHeader.Row = li_cont
            GridHeader.Col = 0

            ' Is compares object references, so only cells holding the very picOk.Picture object
            ' count as marked; cells cleared with LoadPicture6 do not.
            If GridHeader.CellPicture Is picOk.Picture Then

                iRet = iRet + 1

                '--------------------------------------------------'
                ' Registro de Exclusao
                '--------------------------------------------------'


                With oEsoS1299
                    .DataGeracao = (GridHeader.get_TextMatrix(GridHeader.RowSel, 1))
                    .HoraGeracao = GridHeader.get_TextMatrix(GridHeader.RowSel, 2)
                    .CodEmpresa = GridHeader.get_TextMatrix(GridHeader.RowSel, 3)
                    .Competencia = VB.Left(GridHeader.get_TextMatrix(GridHeader.RowSel, 4), 4) & VB.Right(GridHeader.get_TextMatrix(GridHeader.RowSel, 4), 2)
                    .NroFilial = Val(GridHeader.get_TextMatrix(GridHeader.RowSel, 5))

                    ' If no record matches, control goes to sair with a non-zero Retorno. Nothing
                    ' is written for that row and the loop continues.
                    .TotalSet = True
                    .MontaSet()

                    If .Retorno Then

                        GoTo sair
                    End If


                    ' The exclusion copies environment, emission data and inscription from the
                    ' loaded record. It uses that record's nrReciboRetorno as the receipt of the
                    ' event to exclude, blanks the worker fields and sets indApuracao 0. Its
                    ' idEvento is built for "S-3000".
                    With oExclEventos
                        .DataGeracao = dtAtualExc
                        .HoraGeracao = sHrAtualExc
                        .CodEmpresa = oEsoS1299.CodEmpresa
                        .NroFilial = oEsoS1299.NroFilial

                        .IndExportacao = "S"
                        .Exportado = ""
                        .Evento = oEsoS1299.Evento
                        .versao = oEsoS1299.verProc
                        .tpAmb = oEsoS1299.tpAmb
                        .procEmi = oEsoS1299.procEmi
                        .verProc = oEsoS1299.verProc

                        .tpInscricao = oEsoS1299.tpInscricao
                        .nrInscricao = oEsoS1299.nrInscricao

                        .nrReciboEvento = oEsoS1299.nrReciboRetorno

                        'apenas por precaução..
                        .cpfTrab = ""
                        .nisTrab = ""

                        .indApuracao = 0
                        .perApuracao = oEsoS1299.perApuracao

                        .BuscaChave()
                        .nrReciboRetorno = ""
                        .idEvento = oModObj.CR_f77GetIdEvento(.tpInscricao, .nrInscricao, "S-3000")

                        .Salva(1)

                        bOK_GerouEvento = True
                        ' Leaves the inner With and enters the marking loop through sair.
                        GoTo sair
                    End With

' While oEsoS1299.Retorno is 0, each record is re-keyed with BuscaChave, given Exportado "E",
' updated with Salva(2) and advanced with LeProximo. Rows marked "E" survive the DELETE in
' cmdAtualizacao_Click.
Loop1:
                    .BuscaChave()
                    .Exportado = "E"
                    .Salva(2)
                    .LeProximo()
sair:
                    If .Retorno = 0 Then GoTo Loop1

                End With
            End If

        Next

        '+-----------------------------------------------------'
        '|' Se o Evento foi gerado para Exclusão'
        '+-----------------------------------------------------'
        If bOK_GerouEvento Then
            VB6Methods.MsgBox6("Foi gerado o evento de exclusão, o procedimento de envio deve ser executado na tela do evento S-3000!", MsgBoxStyle.Information)
        End If
        '+-----------------------------------------------------'
        If iRet = 0 Then
            VB6Methods.MsgBox6("Não há nenhum evento selecionado para a exclusão!", MsgBoxStyle.Critical, "Crítica")
            Exit Sub
        End If

        Call CmdBusca_Click()
    End Sub

	''' <summary>
	''' Marks each eligible data row by placing picOk.Picture in the hidden column 0, the exact
	''' object cmdGeraExclEvento_Click looks for.
	''' </summary>
	Private Sub cmdSelecionaTodos_Click()


        Dim i As Short
        Dim bPrimeiro As Boolean


        For i = 1 To GridHeader.Rows - 1
            'Próxima linha do grid
            GridHeader.Row = i


            'Não pode selecionar para os registros ja exportados.

            If GridHeader.get_TextMatrix(GridHeader.Row, 1) = "" Then
                ' Filler rows are skipped.
            ElseIf GridHeader.get_TextMatrix(GridHeader.Row, 8) <> "S" Or
                GridHeader.get_TextMatrix(GridHeader.Row, 36) = "" Then
                ' A row is marked only when column 8 (Exportado) is "S" and column 36 is not
                ' empty. The warning appears once per click, however many rows fail.
                If Not bPrimeiro Then
                    VB6Methods.MsgBox6("Somente registros com Recibo de Retorno do ambiente do eSocial podem ser selecionados!", MsgBoxStyle.Critical, "Crítica")
                    bPrimeiro = True
                End If
            Else

                GridHeader.Col = 0
                GridHeader.CellPicture = picOk.Picture

            End If

        Next


    End Sub


    ''' <summary>
    ''' Toolbar dispatcher keyed by Button.Key. The strings passed to CR_SetBarra set the button
    ''' states: "2222200" is the idle state used on load, cancel and list click, "2211360" the
    ''' editing state, and "2122200" the state after a grid row is shown.
    ''' </summary>
    Private Sub CRTBAR1_Clicado(ByVal Button As VBLibrary.VB6Button) Handles CRTBAR1.Clicado

        On Error GoTo TrataErro

        Select Case Button.Key

            Case "SAI"
                Me.Close()
                Exit Sub


            ' EDITA only unlocks the four txCampo boxes; nothing is stored until SALVA.
            Case "EDITA"
                sBloqueiaCampos(False)
                CRTBAR1.CR_SetBarra("2211360")


            Case "CANCELA"
                Call sLimpaCampos()
                sBloqueiaCampos(True)
                CRTBAR1.CR_SetBarra("2222200")

            ' Writes the four edit boxes onto the record keyed by the selected grid row; the
            ' competence is rebuilt from the first four and last two characters of column 4, so
            ' YYYYMM stays YYYYMM. Salva(2) updates the row. Only a zero Retorno leads to the
            ' audit entry, the grid refresh and the include button. indRetificacao takes the raw
            ' text of txCampo(2), limited to one character by MaxLength.
            Case "SALVA"             'Alterção do Registro

                If CR_f76ChecaUsrPriv(lsUsrPrivInd, 2) = False Then Exit Sub

                With oEsoS1299
                    .DataGeracao = GridHeader.get_TextMatrix(GridHeader.RowSel, 1)
                    .HoraGeracao = GridHeader.get_TextMatrix(GridHeader.RowSel, 2)
                    .CodEmpresa = GridHeader.get_TextMatrix(GridHeader.RowSel, 3)
                    .Competencia = VB.Left(GridHeader.get_TextMatrix(GridHeader.RowSel, 4), 4) & VB.Right(GridHeader.get_TextMatrix(GridHeader.RowSel, 4), 2)
                    .NroFilial = Val(GridHeader.get_TextMatrix(GridHeader.RowSel, 5))
                    .IndExportacao = txCampo(0).Text
                    .Exportado = txCampo(1).Text
                    .indRetificacao = txCampo(2).Text
                    .nrRecibo = txCampo(3).Text

                    .BuscaChave()
                    .Salva(2)


                    If .Retorno = 0 Then
                        oAudit.CR_Registra("S1299 " & "Fechamento dos Eventos Periódicos" & "/Edita/Empresa " & .CodEmpresa & " /Filial " & .NroFilial)
                        Call CmdBusca_Click()
                        CRTBAR1.CR_ClicaBotao(CRToolBar80.crEnumTBBotoes.crIncluir)
                    End If
                End With


            ' EXCLUI needs privilege level 3 and a return of 6 from the CR_Msg confirmation. The
            ' list is reloaded even if Exclui fails, while the fields and grid are cleared only on
            ' success.
            Case "EXCLUI"
                If CR_f76ChecaUsrPriv(lsUsrPrivInd, 3) = False Then Exit Sub


                If oErr.CR_Msg(12, 292, "Exclusão") = 6 Then

                    Me.MousePointer = VBRUN.MousePointerConstants.vbHourglass

                    With oEsoS1299
                        .DataGeracao = GridHeader.get_TextMatrix(GridHeader.RowSel, 1)
                        .HoraGeracao = GridHeader.get_TextMatrix(GridHeader.RowSel, 2)
                        .CodEmpresa = GridHeader.get_TextMatrix(GridHeader.RowSel, 3)
                        .Competencia = VB.Left(GridHeader.get_TextMatrix(GridHeader.RowSel, 4), 4) & VB.Right(GridHeader.get_TextMatrix(GridHeader.RowSel, 4), 2)
                        .NroFilial = Val(GridHeader.get_TextMatrix(GridHeader.RowSel, 5))

                        .Exclui()

                        If .Retorno = 0 Then
                            oAudit.CR_Registra("S1299 " & "Fechamento dos Eventos Periódicos" & "/Exclui/Empresa " & .CodEmpresa & " /Filial " & .NroFilial)
                            CRTBAR1.CR_ClicaBotao(CRToolBar80.crEnumTBBotoes.crIncluir)

                            Call sLimpaCampos()
                            Call sMontaGrid()
                        End If
                    End With
                    Call sCarregaLista()


                End If
        End Select
sair:


        Me.MousePointer = VBRUN.MousePointerConstants.vbDefault
        Exit Sub
' Errors are shown and control resumes at sair to restore the mouse pointer.
TrataErro:
        X = oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Operação", 0)
        Resume sair
    End Sub

    ''' <summary>
    ''' Gives the shared connection and database class to every record object before any handler can
    ''' use them. It then builds the empty grid, locks the edit boxes and sets their lengths. Last
    ''' it fills the competence with the current year and two-digit month (month 3 gives "03"),
    ''' after the grid exists, because txeCompet_Change rebuilds the grid and list.
    ''' </summary>
    Private Sub Form_Load() Handles MyBase.Load
        Me.Icon = CR77LibView.FMDI.Icon
        Me.Top = 45
        Me.Left = 45

        lsUsrPrivInd = P_Priv.Fechamento

        CRTBAR1.CR_MostraTitulo(HSIS.MostraTituloTBar)
        CRTBAR1.CR_SetBarra("2222200")

        With oEsoS1299
            .BDConexao = HSIS.BDConexao
            .BDClasse = HSIS.BDClasse

        End With

        With oEmp
            .CR_BDClasse = HSIS.BDClasse
            .CR_BDConexao = HSIS.BDConexao
            .CR_TempPath = HSIS.DiretorioTemp
        End With

        oFilial.BDConexao = HSIS.BDConexao
        oFilial.BDClasse = HSIS.BDClasse

        oParFil.BD = HSIS.BDConexao
        oParFil.TipoBanco = HSIS.BDClasse

        oExclEventos.BDConexao = HSIS.BDConexao
        oExclEventos.BDClasse = HSIS.BDClasse


        Call sMontaGrid()
        Call sBloqueiaCampos(True)
        Call sDefineTamCampo()
        txeCompet.Text = Year(Today) & VB6Methods.Format6(Month(Today), "0#")

    End Sub

    ''' <summary>
    ''' A blank row (empty column 1) presses the include button and stops. Otherwise the record
    ''' keyed by columns 1–5 of RowSel is loaded and its four editable fields are shown. A failed
    ''' MontaSet leaves the boxes cleared.
    ''' </summary>
    Private Sub GridHeader_Click() Handles GridHeader.Click

        On Error GoTo TrataErro

        With GridHeader
            .Col = 1
            If Trim(.Text) = "" Then
                CRTBAR1.CR_ClicaBotao(CRToolBar80.crEnumTBBotoes.crIncluir)
                Exit Sub
            Else
                Call sLimpaCampos()
            End If
        End With

        With oEsoS1299
            .DataGeracao = GridHeader.get_TextMatrix(GridHeader.RowSel, 1)
            .HoraGeracao = GridHeader.get_TextMatrix(GridHeader.RowSel, 2)
            .CodEmpresa = GridHeader.get_TextMatrix(GridHeader.RowSel, 3)
            .Competencia = VB.Left(GridHeader.get_TextMatrix(GridHeader.RowSel, 4), 4) & VB.Right(GridHeader.get_TextMatrix(GridHeader.RowSel, 4), 2)
            ' The filial is assigned straight from the column text here, while the other handlers
            ' pass it through Val.
            .NroFilial = GridHeader.get_TextMatrix(GridHeader.RowSel, 5)
            .TotalSet = False
            .MontaSet()

            If .Retorno Then
                Exit Sub
            End If

            txCampo(0).Text = .IndExportacao
            txCampo(1).Text = .Exportado
            txCampo(2).Text = .indRetificacao
            txCampo(3).Text = .nrRecibo

            CRTBAR1.CR_SetBarra("2122200")

        End With
sair:
        Me.MousePointer = VBRUN.MousePointerConstants.vbDefault
        Exit Sub
TrataErro:
        X = oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "GridHeader_Click", 0)
        Resume sair
        Resume
    End Sub
    ''' <summary>
    ''' Opens the communication summary screen for the event id in column 11, passing it through
    ''' that form's CR_IdEvento, then unlocks the boxes and sets the editing toolbar. A blank row
    ''' only presses the include button. Column 1 is restored before Show.
    ''' </summary>
    Private Sub GridHeader_DblClick() Handles GridHeader.DblClick

        With GridHeader

            .Col = 1
            If Trim(.Text) = "" Then
                CRTBAR1.CR_ClicaBotao(CRToolBar80.crEnumTBBotoes.crIncluir)
                Exit Sub
            End If

            .Col = 11

            f77ESOPainelComunicacaoResumo.CR_IdEvento = Trim(.Text)
            .Col = 1
            f77ESOPainelComunicacaoResumo.Show(0)

        End With

        Call sBloqueiaCampos(False)
        CRTBAR1.CR_SetBarra("2211360")


    End Sub

    ''' <summary>
    ''' Clears the edit boxes, resets idEvExcl and disables export. When the list has lines, it
    ''' reloads the grid for the selected run and enables the S-5011 and S-5012 return buttons.
    ''' </summary>
    Private Sub lstLista_Click() Handles lstLista.Click

        Call sLimpaCampos()
        idEvExcl = False

        cmdExportacao.Enabled = False

        If lstLista.ListCount > 0 Then

            Call CmdBusca_Click()
            CRTBAR1.CR_SetBarra("2222200")
            cmd5011.Enabled = True
            cmd5012.Enabled = True
        End If

    End Sub

	''' <summary>
	''' Option 3 rewrites the competence to the same year with month 13, so YYYY becomes YYYY13;
	''' option 2 uses the current month. Both reload the list.
	''' </summary>
	Private Sub opTpApur_Click(ByRef Index As Short)


        If Index = 3 Then

            If txeCompet.Text <> "" Then
                txeCompet.Text = VB.Left(txeCompet.ClipText, 4) & 13
            End If

            sCarregaLista()

        ElseIf Index = 2 Then


            If txeCompet.Text <> "" Then
                txeCompet.Text = VB.Left(txeCompet.ClipText, 4) & (VB6Methods.Format6(Month(Today), "0#"))
            End If

            sCarregaLista()

        End If

    End Sub

    ''' <summary>
    ''' Keeps the option buttons in step with the month, with 13 selecting option 3 and anything
    ''' else option 2. It reloads on every change, including partial input; sCarregaLista then only
    ''' rebuilds the empty grid until six digits are present.
    ''' </summary>
    Private Sub txeCompet_Change() Handles txeCompet.Change


        If VB.Right(txeCompet.Text, 2) = "13" Then
            opTpApur(3).Value = True
        Else
            opTpApur(2).Value = True
        End If

        sCarregaLista()


    End Sub
	''' <summary>
	''' Rebuilds an empty grid, disables export and, for a valid six-digit competence, refills
	''' lstLista. The lines are the distinct generation date, time and filial of the company's
	''' records for that competence and environment gTipoAmbAtualeSocial, newest first. Each line
	''' reads "date - time - filial" with the filial padded to four digits, the layout other
	''' handlers slice by position. If validation fails, the list keeps its previous lines.
	''' </summary>
	Private Sub sCarregaLista()


        On Error GoTo TrataErro

        Dim sAnoMes As String = ""
        Dim i, iMes, iAno As Short
        Dim j As Short
        Dim rRst As ADODB.Recordset
        Dim sSql As String = ""
        Dim dtDtIniCA As Object = Nothing
        Dim dtDtFimCa As Object = Nothing


        cmdExportacao.Enabled = False

        Call sMontaGrid()

        If VB6Methods.Len6(txeCompet.ClipText) = 6 Then

            '   Valida competencia
            sAnoMes = VB.Left(txeCompet.ClipText, 4) & VB.Right(txeCompet.ClipText, 2)
            If VB.Right(txeCompet.ClipText, 2) <> "13" And oLib.CR_fValidaCompetencia(sAnoMes) <> 0 Then
                X = oErr.CR_Msg(535, 16, "Crítica")
                txeCompet.SetFocus()
            Else

                ' For months 01–12, the first and last day of the month are built as dd/mm/yyyy
                ' text; month 2 of a leap year gets 29 from CR_fUltimoDiaMes. Month 13 skips this
                ' step and leaves both as Nothing.
                If VB.Right(txeCompet.ClipText, 2) <> "13" Then
                    iAno = VB.Left(txeCompet.ClipText, 4)
                    iMes = VB.Right(txeCompet.ClipText, 2)
                    dtDtIniCA = VB6Methods.Format6("01/" & VB6Methods.Format6(iMes, "0#") & "/" & iAno, "dd/mm/yyyy")
                    i = oLib.CR_fUltimoDiaMes(iMes, iAno)
                    dtDtFimCa = VB6Methods.Format6(i & "/" & VB6Methods.Format6(iMes, "0#") & "/" & iAno, "dd/mm/yyyy")
                End If

                lstLista.Clear()
                sSql = "SELECT distinct DataGeracao, HoraGeracao, NroFilial"
                sSql = sSql & " FROM ESO_S1299_FECHAMENTO_EVENTO"
                sSql = sSql & " WHERE CodEmpresa = '" & Replace(HSIS.CodEmpresa, "'", "''") & "'"

                If VB.Right(txeCompet.ClipText, 2) <> "13" Then
                    ' Year and month of dtDtFimCa rebuild the same YYYYMM that was typed; month 13
                    ' is written as the year followed by 13.
                    sSql = sSql & " AND Competencia = " & Year(dtDtFimCa) & VB6Methods.Format6(Month(dtDtFimCa), "0#")
                Else
                    sSql = sSql & " AND Competencia = " & VB.Left(txeCompet.ClipText, 4) & CStr(13)
                End If

                ' Only runs of the current environment are listed, so a run saved with a different
                ' tpAmb does not appear here.
                sSql = sSql & " AND tpAmb = " & gTipoAmbAtualeSocial

                sSql = sSql & " ORDER BY DataGeracao DESC, HoraGeracao DESC"

                rRst = HSIS.BDConexao.Execute(sSql)

                If Not rRst.EOF Then
                    j = 0
                    Do While Not rRst.EOF
                        lstLista.AddItem(rRst.Fields("DataGeracao").Value & " - " & rRst.Fields("HoraGeracao").Value & " - " & VB6Methods.Format6(rRst.Fields("NroFilial").Value, "000#"))
                        ' The line is added before the test, so listing stops after the first run
                        ' whose generation date is earlier than the first day of the competence
                        ' month. Because of the descending order, every later row is older still.
                        ' For competence month 03, a run stamped in February is shown and nothing
                        ' after it.
                        If VB6VariantMethods.DateDiff6("d", rRst.Fields("DataGeracao").Value, dtDtIniCA) > 0 Then Exit Do
                        rRst.MoveNext()
                        j = j + 1
                    Loop
                End If
            End If

        End If

sair:

        Me.MousePointer = VBRUN.MousePointerConstants.vbDefault

        Exit Sub
TrataErro:
        X = oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "CarregaListaAdmissao", 0)
        Resume sair

    End Sub


    Private Sub txeCompet_GotFocus() Handles txeCompet.GotFocus

        'Data com foco, então seleciona todo o campo
        txeCompet.SelStart = 0
        ' Seven characters, one more than the six digits ClipText returns, so the whole masked
        ' text is selected.
        txeCompet.SelLength = 7

    End Sub

	''' <summary>
	''' Locks (True) or unlocks (False) the four edit boxes together.
	''' </summary>
	Private Sub sBloqueiaCampos(ByRef pTipo As Boolean)


        Dim i As Short

        For i = 0 To 3
            txCampo(i).Locked = pTipo
        Next

    End Sub

	''' <summary>
	''' Lengths follow the fields the boxes show: IndExportacao, Exportado and indRetificacao take
	''' one character each, nrRecibo up to 36.
	''' </summary>
	Sub sDefineTamCampo()


        'Definido o tamanho para os campos não calendarios

        txCampo(0).MaxLength = 1
        txCampo(1).MaxLength = 1
        txCampo(2).MaxLength = 1
        txCampo(3).MaxLength = 36

    End Sub

	Private Sub sLimpaCampos()
        Dim i As Short

        For i = 0 To 3
            txCampo(i).Text = ""
        Next

    End Sub
	''' <summary>
	''' Clears the grid and defines 37 columns with header texts in row 0, sizing the row count to
	''' the control height divided by 230. Columns 0, 10, 14, 15, 18, 26, 29 and 35 have width 0 and
	''' are hidden, yet column 0 still carries the selection picture. The order must match the
	''' tab-separated row in CmdBusca_Click and the fixed indexes used elsewhere: 1–5 key, 8
	''' Exportado, 11 event id, 36 return receipt.
	''' </summary>
	Sub sMontaGrid()


        With GridHeader

            .Redraw = False
            .Clear()

            .Rows = GridHeader.Height / 230
            .Row = 0
            .Cols = 37
            .Col = 0
            .set_ColWidth(0, 0)
            .set_FixedAlignment(0, 4)
            .set_ColAlignment(0, 2)
            .Text = ""
            .set_MergeCol(0, False)

            .Col = 1
            .set_ColWidth(1, 1000)
            .set_FixedAlignment(1, 4)
            .set_ColAlignment(1, 4)
            .Text = "Data"
            .set_MergeCol(1, False)

            .Col = 2
            .set_ColWidth(2, 1000)
            .set_FixedAlignment(2, 4)
            .set_ColAlignment(2, 4)
            .Text = "Hora"
            .set_MergeCol(2, False)

            .Col = 3
            .set_ColWidth(3, 1000)
            .set_FixedAlignment(3, 4)
            .set_ColAlignment(3, 4)
            .Text = "Cód.Emp."
            .set_MergeCol(3, False)

            .Col = 4
            .set_ColWidth(4, 1200)
            .set_FixedAlignment(4, 4)
            .set_ColAlignment(4, 4)
            .Text = "Competência"
            .set_MergeCol(4, False)

            .Col = 5
            .set_ColWidth(5, 1000)
            .set_FixedAlignment(5, 4)
            .set_ColAlignment(5, 4)
            .Text = "Nro.Filial"
            .set_MergeCol(5, False)

            .Col = 6
            .set_ColWidth(6, 4000)
            .set_FixedAlignment(6, 4)
            .set_ColAlignment(6, 1)
            .Text = "Nome Filial"
            .set_MergeCol(6, False)

            .Col = 7
            .set_ColWidth(7, 800)
            .set_FixedAlignment(7, 4)
            .set_ColAlignment(7, 4)
            .Text = "Selec."
            .set_MergeCol(7, False)

            .Col = 8
            .set_ColWidth(8, 800)
            .set_FixedAlignment(8, 4)
            .set_ColAlignment(8, 4)
            .Text = "Exportado"
            .set_MergeCol(8, False)

            .Col = 9
            .set_ColWidth(9, 800)
            .set_FixedAlignment(9, 4)
            .set_ColAlignment(9, 4)
            .Text = "Evento"
            .set_MergeCol(9, False)

            .Col = 10
            .set_ColWidth(10, 0)
            .set_FixedAlignment(10, 4)
            .set_ColAlignment(10, 1)
            .Text = ""
            .set_MergeCol(10, False)

            .Col = 11
            .set_ColWidth(11, 3500)
            .set_FixedAlignment(11, 4)
            .set_ColAlignment(11, 4)
            .Text = "Id.Evento"
            .set_MergeCol(11, False)

            .Col = 12
            .set_ColWidth(12, 1600)
            .set_FixedAlignment(12, 4)
            .set_ColAlignment(12, 4)
            .Text = "Ind.Apuração"
            .set_MergeCol(12, False)

            .Col = 13
            .set_ColWidth(13, 1500)
            .set_FixedAlignment(13, 4)
            .set_ColAlignment(13, 4)
            .Text = "Período Apuração"
            .set_MergeCol(13, False)

            .Col = 14
            .set_ColWidth(14, 0)
            .set_FixedAlignment(14, 4)
            .set_ColAlignment(14, 4)
            .Text = ""
            .set_MergeCol(14, False)

            .Col = 15
            .set_ColWidth(15, 0)
            .set_FixedAlignment(15, 4)
            .set_ColAlignment(15, 7)
            .Text = ""
            .set_MergeCol(15, False)

            .Col = 16
            .set_ColWidth(16, 1200)
            .set_FixedAlignment(16, 4)
            .set_ColAlignment(16, 4)
            .Text = "Id.Ambiente"
            .set_MergeCol(16, False)

            .Col = 17
            .set_ColWidth(17, 1200)
            .set_FixedAlignment(17, 4)
            .set_ColAlignment(17, 4)
            .Text = "Proc.Emissão"
            .set_MergeCol(17, False)

            .Col = 18
            .set_ColWidth(18, 0)
            .set_FixedAlignment(18, 4)
            .set_ColAlignment(18, 1)
            .Text = ""
            .set_MergeCol(18, False)

            .Col = 19
            .set_ColWidth(19, 1800)
            .set_FixedAlignment(19, 4)
            .set_ColAlignment(19, 4)
            .Text = "Versão Proc.Emissão"
            .set_MergeCol(19, False)

            .Col = 20
            .set_ColWidth(20, 1200)
            .set_FixedAlignment(20, 4)
            .set_ColAlignment(20, 4)
            .Text = "Tp.Inscr."
            .set_MergeCol(20, False)

            .Col = 21
            .set_ColWidth(21, 1600)
            .set_FixedAlignment(21, 4)
            .set_ColAlignment(21, 1)
            .Text = "Nr.Inscrição"
            .set_MergeCol(21, False)

            .Col = 22
            .set_ColWidth(22, 3000)
            .set_FixedAlignment(22, 4)
            .set_ColAlignment(22, 1)
            .Text = "Nome do responsável"
            .set_MergeCol(22, False)

            .Col = 23
            .set_ColWidth(23, 1600)
            .set_FixedAlignment(23, 4)
            .set_ColAlignment(23, 4)
            .Text = "CPF do responsável"
            .set_MergeCol(23, False)

            .Col = 24
            .set_ColWidth(24, 1600)
            .set_FixedAlignment(24, 4)
            .set_ColAlignment(24, 4)
            .Text = "Telefone"
            .set_MergeCol(24, False)

            .Col = 25
            .set_ColWidth(25, 4000)
            .set_FixedAlignment(25, 4)
            .set_ColAlignment(25, 1)
            .Text = "E-mail"
            .set_MergeCol(25, False)

            .Col = 26
            .set_ColWidth(26, 0)
            .set_FixedAlignment(26, 4)
            .set_ColAlignment(26, 4)
            .Text = ""
            .set_MergeCol(26, False)

            .Col = 27
            .set_ColWidth(27, 2200)
            .set_FixedAlignment(27, 4)
            .set_ColAlignment(27, 4)
            .Text = "Eventos Remuneração"
            .set_MergeCol(27, False)

            .Col = 28
            .set_ColWidth(28, 2200)
            .set_FixedAlignment(28, 4)
            .set_ColAlignment(28, 4)
            .Text = "Pagamento Rendimentos"
            .set_MergeCol(28, False)

            .Col = 29
            .set_ColWidth(29, 0)
            .set_FixedAlignment(29, 4)
            .set_ColAlignment(29, 4)
            .Text = ""
            .set_MergeCol(29, False)

            .Col = 30
            .set_ColWidth(30, 2200)
            .set_FixedAlignment(30, 4)
            .set_ColAlignment(30, 4)
            .Text = "Aquis. Produto Rural"
            .set_MergeCol(30, False)

            .Col = 31
            .set_ColWidth(31, 2200)
            .set_FixedAlignment(31, 4)
            .set_ColAlignment(31, 4)
            .Text = "Comerc. Produção"
            .set_MergeCol(31, False)

            .Col = 32
            .set_ColWidth(32, 2200)
            .set_FixedAlignment(32, 4)
            .set_ColAlignment(32, 4)
            .Text = "Trab.Avul.Não Portuários"
            .set_MergeCol(32, False)

            .Col = 33
            .set_ColWidth(33, 2200)
            .set_FixedAlignment(33, 4)
            .set_ColAlignment(33, 4)
            .Text = "Info.Compl.Desoneração"
            .set_MergeCol(33, False)

            .Col = 34
            .set_ColWidth(34, 2200)
            .set_FixedAlignment(34, 4)
            .set_ColAlignment(34, 4)
            .Text = "Comp.Sem Movimento"
            .set_MergeCol(34, False)

            .Col = 35
            .set_ColWidth(35, 0)
            .set_FixedAlignment(35, 4)
            .set_ColAlignment(35, 7)
            .Text = ""
            .set_MergeCol(35, False)

            .Col = 36
            .set_ColWidth(36, 4000)
            .set_FixedAlignment(36, 4)
            .set_ColAlignment(36, 4)
            .Text = "Nro. Recibo Retorno"
            .set_MergeCol(36, False)

            .Redraw = True

        End With

    End Sub
	Private Sub Form_Unload(ByRef Cancel As Short) Handles MyBase.Unload

        'Evita a repetição do id evento 

        midEvento = ""
        ' Form_Activate runs sCarregaTelaId only while midEvento is set, so the next opening shows
        ' the default competence unless a caller sets CR_IdEvento again.
        oEmp = Nothing

    End Sub

	''' <summary>
	''' Returns "S" when the given table has at least one row for the company and competence that is
	''' exported ("S") and has a non-null return receipt. For database classes other than 1, the
	''' receipt must also be non-empty. The table name is concatenated as given, and callers here
	''' pass fixed names. Any error returns "N" after CR_TrataErros reports it.
	''' </summary>
	Function fGetEventoMovtoCompetencia(ByRef pCodEmp As String, ByRef pNroFilial As Short, ByRef pCompet As Integer, ByRef pTabela As String) As String
        On Error GoTo TrataErro

        Dim rRst As ADODB.Recordset
        Dim sSql As String

        sSql = " SELECT CodEmpresa FROM " & pTabela
        fGetEventoMovtoCompetencia = "N"
        sSql = sSql & " WHERE CodEmpresa = '" & Replace(pCodEmp, "'", "''") & "'"
        sSql = sSql & " AND Competencia= " & pCompet
        sSql = sSql & " AND Exportado = 'S' "
        sSql = sSql & " AND nrReciboRetorno Is not Null"
        If HSIS.BDClasse <> 1 Then
            sSql = sSql & " AND nrReciboRetorno <> '' "
        End If

        rRst = HSIS.BDConexao.Execute(sSql)

        If Not rRst.EOF Then
            fGetEventoMovtoCompetencia = "S"

        Else
            fGetEventoMovtoCompetencia = "N"

        End If
        rRst.Close()

        Exit Function

sair:
        Exit Function

TrataErro:
        fGetEventoMovtoCompetencia = "N"
        oErr.CR_TrataErros(Err.Number, ErrorToString(), 0, "Parâmetro de Filial eSocial")
        Resume sair

    End Function

	''' <summary>
	''' Returns True if SELECT * on the named table runs without error, and False on any error,
	''' whatever its cause.
	''' </summary>
	Function fSeJaExisteTabela(ByVal pTabela As String) As Boolean
        On Error GoTo TrataErro
        Dim sSql As String


        'Checa se já existe Tabela 
        sSql = "SELECT * FROM " & pTabela
        HSIS.BDConexao.Execute(sSql)

        fSeJaExisteTabela = True

sair:
        Exit Function
TrataErro:
        fSeJaExisteTabela = False
        Resume sair

    End Function


End Class
