' Maintains the eSocial S-1280 complementary records for periodic events stored in
' ESO_S1280_INFO_COMPL_PERIODIC. A generation run writes at most one row per branch returned by
' oFilial, and every row of that run carries the same date, time and event id. The competency
' (yyyymm, or yyyy13 for the 13th salary) drives sCarregaLista, which lists past generations.
' Picking a generation fills the grid through CmdBusca_Click, whose thirty columns are laid out by
' sMontaGrid and read back by index in the other handlers. Export turns a generation into one
' signed XML file and marks its rows S, while the exclusion flow writes S-3000 records and marks
' rows E. Form_Load must run first, because it hands the shared connection to every data object
' that the handlers later reuse.
Imports VB = Microsoft.VisualBasic
Imports VBLibrary

Partial Friend Class f77ESOS1280InfoComplPeriod
    '-------------------------------------------------------------------------
    '	= Programa  : f77ESOS1280InfoComplPeriodico
    '   = Funcao    : Rotina de Manuteção dos Eventos Periódicos
    '                 Programa de Envio de Informações ao eSocial
    '--------------------------------------------------------------

    Public WriteOnly Property CR_IdEvento() As String
        Set(ByVal Value As String)
            ' Kept for Form_Activate, which uses it to reselect the generation that holds this
            ' event.
            midEvento = Value
        End Set
    End Property


    ''' <summary>
    ''' Event id handed in through CR_IdEvento. When it is not empty, Form_Activate preselects its
    ''' generation and CmdBusca_Click narrows the grid to it. Form_Unload clears it.
    ''' </summary>
    Private midEvento As String = ""
    ''' <summary>
    ''' Working S-1280 record shared by every handler. Each handler sets the key properties it needs
    ''' (DataGeracao, HoraGeracao, CodEmpresa, Competencia and usually NroFilial) before MontaSet,
    ''' BuscaChave, Salva or Exclui. Any property a handler does not set keeps whatever an earlier
    ''' handler left in it.
    ''' </summary>
    Private oEsoS1280 As New o77EsoS1280InfCplPer 'Eventos Periódicos - Informações Complementares
    ''' <summary>
    ''' Summary log of one generation run. cmdAtualizacao_Click creates a new one for each run and
    ''' sets it back to Nothing after it is displayed, and the Nothing test at its Final label
    ''' relies on that.
    ''' </summary>
    Private oResumo As CRResMgr80.CRGerenciadorResumos
    ''' <summary>
    ''' Company lookup used only for the company's inscription type. Form_Load gives it its
    ''' connection and Form_Unload releases it.
    ''' </summary>
    Public oEmp As New CREmpMgr80.CRGerenciadorEmpresas
    ''' <summary>
    ''' Branch cursor. MontaSet opens it, Retorno stays crOK while a branch is current, and
    ''' LeProximo moves to the next branch.
    ''' </summary>
    Private oFilial As New o76Filial
    ''' <summary>
    ''' Branch parameter reader. Sequence 20 gives the CAEE value and sequence 630 the value that
    ''' the generation stores as tpAmb.
    ''' </summary>
    Private oParFil As New o77ParametroFilialEsocial
    ''' <summary>
    ''' Writes the S-3000 exclusion records built in cmdGeraExclEvento_Click.
    ''' </summary>
    Private oExclEventos As New o77EsoExclEventos
    ''' <summary>
    ''' Privilege indicator loaded from P_Priv.InfComplPe in Form_Load. It is checked before every
    ''' update, export, save and deletion.
    ''' </summary>
    Private lsUsrPrivInd As String = ""
    ''' <summary>
    ''' Company inscription type from oEmp. A value of 1 selects the branch's CGC number and any
    ''' other value its CPF number.
    ''' </summary>
    Private sTipoEmpresa As String = ""
    Private sNrInEmpresa As String = ""
    ''' <summary>
    ''' Filled in Form_Load with code and description pairs at indices 1 to 5.
    ''' </summary>
    Private vtESIndCom() As TD_ESIndCom
    ''' <summary>
    ''' Responsible branch read from company eSocial parameter 1. Val makes it 0 when the parameter
    ''' is missing or not numeric.
    ''' </summary>
    Private iFilialResp As Short
    ''' <summary>
    ''' Receives the return values of message and error dialogs.
    ''' </summary>
    Private X As Short
    ''' <summary>
    ''' True while exclusion-selection mode is on. In that mode grid column 0 is visible and
    ''' GridHeader_Click also toggles the row's checkmark.
    ''' </summary>
    Private idEvExcl As Boolean
    ''' <summary>
    ''' True once a generation is picked in lstLista, and EXCLUI then deletes by the list entry's
    ''' date, time and branch instead of by the grid row. EDITA, a double click, sCarregaLista and a
    ''' finished deletion set it back to False.
    ''' </summary>
    Private iExclGeracao As Boolean

    Private Sub Form_Activate() Handles MyBase.Activate
        ' Runs on every activation, so the preselection repeats each time until Form_Unload clears
        ' midEvento.
        If midEvento <> "" Then
            Call sCarregaTelaId()
        End If

    End Sub

    'select dos dados daquele evento repassado
    Private Sub sCarregaTelaId()
        ' Shows the competency of the event held in midEvento and selects its generation in
        ' lstLista. Quotes in the id are doubled so the value stays inside the SQL literal, and
        ' only the first returned row is used.
        Dim ssql As String = ""

        'Monta o Select do arquivo de Conteudo dos parametros
        ssql = ssql & " SELECT *"
        ssql = ssql & " FROM ESO_S1280_INFO_COMPL_PERIODIC"
        ssql = ssql & " WHERE IdEvento = '" & Replace(midEvento, "'", "''") & "'"

        'Executa o SQL
        Dim rsDados As ADODB.Recordset
        rsDados = HSIS.BDConexao.Execute(ssql)

        ' When no row has this id, nothing on the form changes.
        If Not rsDados.EOF Then
            '-------------------------------------------------
            With oEsoS1280
                ' The competency is shown first. The loop below then searches whatever lstLista
                ' currently holds.
                txeCompet.Text = rsDados("Competencia").Value
                '---------------------------------------------------
                For Index As Integer = 0 To lstLista.ListCount - 1
                    ' List entries are written by sCarregaLista as date, " - ", time, " - ",
                    ' four-digit branch. Characters 1 to 10 are the date, 14 to 21 the time and 25
                    ' to 28 the branch, so branch 3 appears as "0003" and Val gives 3. An entry is
                    ' selected only when all three values match the record.
                    If VB6Methods.CDate6(VB.Left(lstLista.List(Index), 10)) = rsDados("DataGeracao").Value AndAlso Mid(lstLista.List(Index), 14, 8) = rsDados("HoraGeracao").Value AndAlso Val(Mid(lstLista.List(Index), 25, 4)) = rsDados("NroFilial").Value Then
                        lstLista.Selected(Index) = True
                    End If
                Next
            End With
        End If
    End Sub

    ''' <summary>
    ''' Generation run. It validates the competency and reads the company type, the responsible
    ''' branch and that branch's CAEE and sequence-630 values. It then deletes this competency's
    ''' rows not marked S or E, and walks the branches writing at most one row each under one shared
    ''' date, time and event id. It ends by reloading the generation list and showing the summary
    ''' log. Every early stop jumps to Final, so the progress window is always closed.
    ''' </summary>
    Private Sub cmdAtualizacao_Click() Handles cmdAtualizacao.Click
        Dim ssql As String = ""
        Dim vTotReg As Integer
        Dim vTotRegInc As Integer
        Dim vTotFilial As Integer
        Dim PctFilial As Double
        Dim PctRegs As Double
        Dim sCompetencia As String = ""
        Dim sIndPagto As Short
        Dim sCompetPas As String = ""
        Dim sCnpjFilial As String = ""
        Dim sCAEE As String = ""
        Dim sTpAmb As String = ""
        Dim iTipoRecolhimento As Boolean = False
        Dim vMsgRecAnterior As String = ""
        Dim iRet As Short
        Dim iArq As Short
        Dim vsDatasegdiag As Date
        Dim vsHorasegdiag As String = ""
        ' Any runtime error goes to TrataErro, which reports it and resumes at Final.
        On Error GoTo TrataErro

        'verificar privilegio de abrir o form (quem pode atualizar)
        If Not CR_f76ChecaUsrPriv(lsUsrPrivInd, CRSegMgr80.crEnumPrivilegios.crPrvATUALIZAR, 0) Then Exit Sub

        'Verifica se Tem Evento Previo a ser enviado antes deste Evento
        If oModObj.CR_f77CtrGerEventoPrevio("S-1280") Then
            ' Leaves before anything is deleted or written. When the summary has not been created
            ' in this run, Final only closes the progress window and restores the pointer.
            GoTo Final
        End If

        'grava arquivo texto
        '-------------------------------------------------------------------------
        If iArq <> 0 Then
            VB6FileMethods.FileClose6(iArq)
        End If
        oResumo = Nothing
        ' A new log for each run. As the "Arquivo:" line shows, the file name is the prefix plus
        ' the station number padded to four digits, so station 7 gives Log_S1280_0007.txt.
        oResumo = New CRResMgr80.CRGerenciadorResumos
        With oResumo
            .CR_DirTemp = HSIS.DiretorioTemp
            .CR_NomeArquivo = "Log_S1280_"
            .CR_Formato = CRResMgr80.crEnumRESNomeArquivo.crResNomeRESXXXXX
            .CR_NroEstacao = HSIS.NroEstacao
            .CR_Titulo = "Resumo de Geração do Evento S-1280"
            .CR_GravaTexto(HSIS.CodEmpresa & " - " & HSIS.NomeEmpresa)
            .CR_GravaTexto("Data Corrente: " & VB.Today)
            .CR_GravaTexto("Hora Corrente: " & VB.TimeOfDay)
            .CR_GravaTexto("Arquivo: " & HSIS.DiretorioTemp & "Log_S1280_" & VB.Right("0000" & HSIS.NroEstacao, 4) & ".txt")
            .CR_GravaTexto("----------------------------------------------------------------------------------------------------------------------------------------------------")
            .CR_GravaTexto(" ")
        End With

        '-------------------------------------
        'verifica competencia
        sCompetencia = VB.Left(txeCompet.ClipText, 4) & VB.Right(txeCompet.ClipText, 2)
        ' A month of 13 skips CR_fValidaCompetencia. Any other yyyymm must pass it, or message 535
        ' is shown, focus returns to the field and the run stops.
        If VB.Right(txeCompet.ClipText, 2) <> "13" And oLib.CR_fValidaCompetencia(sCompetencia) <> crOK Then
            Call oErr.CR_Msg(535, 16, "Crítica")
            txeCompet.SetFocus()
            GoTo Final
        End If

        sCompetencia = txeCompet.ClipText
        ' indApuracao is 1 for a monthly payroll and 2 for month 13. For example, "yyyy13" gives
        ' perApuracao "yyyy-13" and indApuracao 2, and the grid later shows these as "2-13º
        ' Salário" and "1-Folha Mensal".
        sIndPagto = 1
        sCompetPas = VB.Left(txeCompet.ClipText, 4) & "-" & VB.Right(txeCompet.ClipText, 2)
        If VB.Right(sCompetPas, 2) = "13" Then
            sIndPagto = 2
        End If
        Dim SegDegrav As Integer : SegDegrav = sCompetencia
        ' Sleeps in 50 ms steps until Timer6 is more than one second past its start, or falls
        ' below it when the clock passes midnight. The stamp taken next therefore lies in a later
        ' second than the click, so two runs started back to back cannot share one hh:mm:ss stamp.
        PctRegs = VB6Methods.Timer6()
        Do While VB6Methods.Timer6() <= PctRegs + 1 AndAlso VB6Methods.Timer6() >= PctRegs
            System.Threading.Thread.Sleep(50)
        Loop
        ' Stamp shared by every row of this run and later used to find the generation. The date is
        ' formatted and parsed back so it carries no time part, and the time is kept as hh:mm:ss
        ' text.
        vsDatasegdiag = CDate(VB6Methods.Format6(VB.Today, "dd/mm/yyyy", 0, 0))
        vsHorasegdiag = VB6Methods.Format6(VB.TimeOfDay, "hh:mm:ss", 0, 0)
        '----------------------------------------------------

        vTotReg = 0

        'Set Barra e Título do Progresso
        With oProgresso
            ' The progress window cannot be interrupted. Its bar advances once per branch in the
            ' generation loop.
            .CR_iAtivaGlobal = False
            .CR_iPermiteInterromper = False
            .CR_iTituloJanela = "Informações Complementares (S-1280)"
            .CR_iTituloProcesso = "Processando..."
            iRet = .CR_SetProgresso("", 0)
        End With

        With oEmp
            .CR_CodEmpresa = HSIS.CodEmpresa
            .CR_TotalSet = False
            .CR_BuscaEmpresas()
            ' Without a company record the run ends through Final.
            If .CR_Retorno <> crOK Then GoTo Final

            sTipoEmpresa = .CR_TipoEmpresa
        End With


        '------------------------------------
        'Busca dados da filial responsável
        iFilialResp = Val(oModObj.CR_f77GetParamEmpESocial(HSIS.CodEmpresa, 1))
        ' Without parameter 1 the run stops here. Final still closes the progress window and
        ' shows the summary.
        If iFilialResp = 0 Then
            Call VB6Methods.MsgBox6("Defina a filial matriz/empregador em Parâmetros de Empresa eSocial (parâmetro nro. 1)!", MsgBoxStyle.Critical, "Crítica")
            GoTo Final
        End If

        ' First read of the responsible branch, used only for its document number.
        oFilial.CodEmpresa = HSIS.CodEmpresa
        oFilial.NroFilial = iFilialResp
        oFilial.Habilitado = 9
        oFilial.TotalSet = False
        oFilial.MontaSet()

        ' If the read fails, sCnpjFilial stays empty and so does the inscription number built from
        ' it.
        If oFilial.Retorno = crOK Then 'se tem filial resp definida
            If Val(sTipoEmpresa) = 1 Then
                sCnpjFilial = oFilial.CGCCompleto
            Else
                sCnpjFilial = oFilial.CPFNumero
            End If
        End If

        '-------------------------------------------------------
        'CAEE
        oParFil.FilCodEmpresa = HSIS.CodEmpresa
        oParFil.FilNroFilial = iFilialResp
        ' Sequence 20 of the responsible branch holds the CAEE code that decides below between the
        ' full inscription number and its first eight characters.
        oParFil.FilNroSequencial = 20
        oParFil.MontaSet()
        If oParFil.Retorno = crOK Then
            sCAEE = oParFil.FilConteudoParam
        End If

        ' ------------------------------
        ' Tipo de Ambiente
        oParFil.FilCodEmpresa = HSIS.CodEmpresa
        oParFil.FilNroFilial = iFilialResp
        ' Sequence 630 is required. Without it a message is shown and the run stops before any row
        ' is deleted.
        oParFil.FilNroSequencial = 630
        oParFil.MontaSet()
        If oParFil.Retorno = crOK Then
            sTpAmb = oParFil.FilConteudoParam
        Else
            VB6Methods.MsgBox6("Informe o parametro de Filial nº 630", MsgBoxStyle.Information, Nothing)
            GoTo Final
        End If

        ' The set is opened twice with the same filter. The first pass only counts branches and
        ' leaves the cursor past its end, so the set must be rebuilt before the generation loop.
        oFilial.CodEmpresa = HSIS.CodEmpresa
        oFilial.NroFilial = iFilialResp
        oFilial.Habilitado = 9
        oFilial.TotalSet = False
        oFilial.MontaSet()

        ' Define total de registros
        '----------------------------------
        vTotFilial = 0
        ' Counts the branches so the bar can be split evenly among them.
        Do While oFilial.Retorno = crOK
            vTotFilial = vTotFilial + 1
            oFilial.LeProximo()
        Loop
        If vTotFilial <> 0 Then
            ' With 4 branches each one adds 25, so the bar reads 25, 50, 75 and 100. With no
            ' branch PctFilial stays 0 and the generation loop does not run.
            PctFilial = 100 / vTotFilial

            'inicia controles
            vTotRegInc = 0
        End If

        oFilial.CodEmpresa = HSIS.CodEmpresa
        oFilial.NroFilial = iFilialResp
        oFilial.Habilitado = 9
        oFilial.TotalSet = False
        oFilial.MontaSet()

        '---------------------------------------------------
        'exclui os registros gerados anteriormente
        ssql = " DELETE FROM ESO_S1280_INFO_COMPL_PERIODIC "
        ssql = ssql & " WHERE (exportado <> 'S' AND exportado <> 'E') "
        ssql = ssql & " AND competencia = " & txeCompet.ClipText
        ssql = ssql & " AND CodEmpresa = '" & Replace(HSIS.CodEmpresa, "'", "''") & "'"

        'Executa o SQL
        Dim rsDados As ADODB.Recordset
        rsDados = HSIS.BDConexao.Execute(ssql)

        '-----------------------------------
        'Cursor - loop onde vai gerar todos os filiais do tipo chave informados
        oEsoS1280.tpInscricao = Val(sTipoEmpresa)
        ' Inscription number used to build the event id. With type 1, the four listed CAEE values
        ' keep the whole number and any other CAEE keeps only its first eight characters, so a
        ' 14-character number becomes its 8-character root. Other types keep the whole CPF.
        If oEsoS1280.tpInscricao = 1 Then
            Select Case sCAEE
                Case 1015, 1040, 1074, 1163
                    oEsoS1280.nrInscricao = sCnpjFilial
                Case Else
                    oEsoS1280.nrInscricao = VB.Left(sCnpjFilial, 8)
            End Select
        Else
            oEsoS1280.nrInscricao = sCnpjFilial
        End If
        ' One event id per run. It is computed before the loop and never reassigned inside it, so
        ' every branch row written below shares it. pGeraXML1280 relies on this when it builds one
        ' XML from a generation and marks rows by that id.
        oEsoS1280.idEvento = oModObj.CR_f77GetIdEvento(Val(sTipoEmpresa), oEsoS1280.nrInscricao, "S-1280")
        ' Branch loop. For each branch, the first active GPRS row and branch parameters 470, 500
        ' and 510 decide whether a row is written.
        Do While oFilial.Retorno = crOK
            iTipoRecolhimento = False
            'busca grps ativos
            ssql = "SELECT * FROM GPRS WHERE grpCodEmpresa = '" & Replace(oFilial.CodEmpresa, "'", "''") & "'"
            ssql = ssql & " AND grpNroFilial = " & CStr(oFilial.NroFilial)
            ssql = ssql & " AND (grpHabilitado = 0 OR grpHabilitado Is Null)"
            ' Active GPRS rows are those with grpHabilitado 0 or NULL. Sorting by code fixes which
            ' row comes first, and the first row is the only one the flag test reads.
            ssql = ssql & " ORDER BY grpCodGRPS"

            rsDados = HSIS.BDConexao.Execute(ssql)
            'verifica se tem necessidade de gerar S-1280
            If Not rsDados.EOF Then
                ' The flag is set if any one of these holds: the first GPRS row has a tomador CGC
                ' and collection type 8, parameter 470 is nonzero, or parameters 500 and 510 are
                ' both nonzero. A branch with no active GPRS row gets no record even when the
                ' parameters are set, because the write loop also needs a current row.
                If Not VB6VariantMethods.IsNull6(rsDados!grpcodcgctomador.Value) AndAlso rsDados!grpcodcgctomador.Value <> "" Then
                    If Not VB6VariantMethods.IsNull6(rsDados!grpESTipoRecolhimento.Value) AndAlso rsDados!grpESTipoRecolhimento.Value = 8 Then
                        iTipoRecolhimento = True
                    End If
                End If
            End If

            If Val(oModObj.CR_f77GetParamFilialESocial(oFilial.CodEmpresa, oFilial.NroFilial, 470)) <> 0 Then
                iTipoRecolhimento = True
            End If

            If Val(oModObj.CR_f77GetParamFilialESocial(oFilial.CodEmpresa, oFilial.NroFilial, 500)) <> 0 Then
                If Val(oModObj.CR_f77GetParamFilialESocial(oFilial.CodEmpresa, oFilial.NroFilial, 510)) <> 0 Then
                    iTipoRecolhimento = True
                End If
            End If
            ' Writes at most one row per branch. The flag is cleared at the end of the first pass,
            ' so the loop stops after the first GPRS row.
            Do While Not rsDados.EOF And iTipoRecolhimento
                '---------------------------------------------------------
                With oEsoS1280
                    ' Every property is set again on each pass because oEsoS1280 still holds the
                    ' previous branch's values.
                    .nrReciboRetorno = ""
                    .DataGeracao = vsDatasegdiag
                    .HoraGeracao = vsHorasegdiag
                    .CodEmpresa = oFilial.CodEmpresa
                    .NroFilial = oFilial.NroFilial
                    ' CInt turns the typed yyyymm text into the integer competency stored with the
                    ' row.
                    .Competencia = CInt(txeCompet.ClipText)
                    .indApuracao = sIndPagto
                    .perApuracao = sCompetPas
                    ' A freshly written row is flagged for export and has an empty Exportado. This
                    ' keeps it inside the delete above on the next rerun and inside the export
                    ' query.
                    .IndExportacao = "S"
                    .Exportado = ""
                    .Evento = "S-1280"
                    .nrRecibo = ""
                    .indRetificacao = 1
                    ' With the first opRet option chosen, VerifExistenciaRecAnterior fills
                    ' vMsgRecAnterior with an earlier receipt. A non-empty result makes the row a
                    ' rectification (2) that carries that receipt, and otherwise the row is an
                    ' original (1) with no receipt.
                    If opRet(0).Value Then
                        .VerifExistenciaRecAnterior(vMsgRecAnterior)
                        If vMsgRecAnterior <> "" Then
                            .indRetificacao = 2
                            .nrRecibo = vMsgRecAnterior
                        Else
                            .indRetificacao = 1
                            .nrRecibo = ""
                        End If
                    Else
                        .indRetificacao = 1
                        .nrRecibo = ""
                    End If
                    ' Same inscription rule as before the loop, so the stored number matches the
                    ' one the event id was built from.
                    .tpInscricao = Val(sTipoEmpresa)
                    If .tpInscricao = 1 Then
                        Select Case sCAEE
                            Case 1015, 1040, 1074, 1163
                                .nrInscricao = sCnpjFilial
                            Case Else
                                .nrInscricao = VB.Left(sCnpjFilial, 8)
                        End Select
                    Else
                        .nrInscricao = sCnpjFilial
                    End If
                    .tpAmb = sTpAmb
                    .procEmi = 1
                    ' The process version is a fixed prefix followed by HSIS.VERSAO.
                    .verProc = "Mitadex_" & HSIS.VERSAO

                    'Informação referente à substituição de contribuições ao RGPS sobre receita bruta:
                    .indSubstPatr = Val(oModObj.CR_f77GetParamFilialESocial(oFilial.CodEmpresa, oFilial.NroFilial, 470))
                    ' Parameters 470 and 480 give indSubstPatr and percRedContrib. Val turns a
                    ' missing or non-numeric parameter into 0.
                    .percRedContrib = Val(oModObj.CR_f77GetParamFilialESocial(oFilial.CodEmpresa, oFilial.NroFilial, 480))

                    .nrReciboRetorno = ""
                    If Not rsDados.EOF Then
                        ' The tomador CGC of the first GPRS row becomes the port operator CNPJ. A
                        ' blank value is replaced by fourteen nines, which pGeraXML1280 leaves out
                        ' of the XML.
                        .cnpjOpPortuario = "" & rsDados!grpcodcgctomador.Value
                    End If
                    If Trim(.cnpjOpPortuario) = "" Then .cnpjOpPortuario = "99999999999999"
                    ' Parameters 500 and 510 give the month factor and the 13th-salary factor. The
                    ' export sends both only when fator13 is nonzero.
                    .fatorMes = Val(oModObj.CR_f77GetParamFilialESocial(oFilial.CodEmpresa, oFilial.NroFilial, 500))
                    .fator13 = Val(oModObj.CR_f77GetParamFilialESocial(oFilial.CodEmpresa, oFilial.NroFilial, 510))


                    ' Counts the rows written. The summary reports this total, and the generation
                    ' header line appears only when it is above 0.
                    vTotReg = vTotReg + 1

                    '# Grava Evento
                    .TotalSet = False
                    ' Salva(2) is called when BuscaChave finds the key and Salva(1) when it does
                    ' not, so the save mode follows whether the row already exists.
                    If Not .BuscaChave Then
                        .Salva(1)
                    Else
                        .Salva(2)
                    End If

                    iTipoRecolhimento = False
                End With
                rsDados.MoveNext()
            Loop
            '**********************************************************************
            vTotRegInc = vTotRegInc + 1

            'Progresso
            oProgresso.CR_iTituloProcesso = "Processando ...Filial: " & CStr(oFilial.NroFilial)
            ' Progress advances by branch, not by record.
            oProgresso.CR_SetProgresso("Informações Complementares (S-1280)...", vTotRegInc * PctFilial)

            oFilial.LeProximo()
            ' DoEvents lets the window repaint during long runs.
            VB6Methods.DoEvents6()
        Loop

        'Fim do processo
        oProgresso.CR_iTituloProcesso = "Aguarde finalizando processo..."
        oProgresso.CR_SetProgresso("Informações Complementares (S-1280)...", 100)

        ' Carrega o Grid
        Call sCarregaLista()
Final:
        ' Reached on success, after every early stop and after errors. It closes the progress
        ' window and restores the pointer before writing the summary.
        oProgresso.CR_Termina()

        Me.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault

        ' Nothing when the run stopped before the log was created.
        If oResumo Is Nothing Then Exit Sub
        If vTotReg <> 0 Then
            oResumo.CR_GravaTexto("Geração " & vsDatasegdiag & " - " & vsHorasegdiag)
            oResumo.CR_GravaTexto(" ")
        End If
        oResumo.CR_GravaTexto("Total Registros Processados...........: " & vTotReg)
        oResumo.CR_GravaTexto(" ")
        oResumo.CR_GravaTexto("FIM DA GERAÇÃO DO ARQUIVO " & VB.Today & " - " & VB.TimeOfDay)
        ' After the totals are written the log is displayed, and the object is then released so
        ' the next run starts a new one.
        oResumo.CR_ExibeResumo(True)

        If iArq <> 0 Then
            VB6FileMethods.FileClose6(iArq)
        End If
        oResumo = Nothing

        Exit Sub


TrataErro:
        ' After the message, execution resumes at Final, so the progress window is closed and the
        ' summary shown.
        iRet = oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "S-1280 Informações Complementares ", 0)
        Resume Final
        Resume
    End Sub


    '---------------------------------------------------------
    ' [ CmdBusca_Click ]
    '-------------------------------------------------------------------------
    ' Pesquisa os Lançamentos das Informações Complementares Periódicas Exportadas e Mostra em Grid
    '-------------------------------------------------
    Private Sub CmdBusca_Click() Handles CmdBusca.Click
        Dim sCompetencia As String = ""
        Dim sMascTipoInscr As String = ""
        Dim sMascAmbInscr As String = ""
        Dim sNroSeq20 As String = ""
        Dim sMascNroFilial As String = ""
        Dim sMascCNPJFilial As String = ""
        Dim sMascNroSeq20 As String = ""

        On Error GoTo TrataErro

        ' Needs all six digits of yyyymm. An incomplete entry does nothing.
        If VB6Methods.Len6(txeCompet.ClipText) <> 6 Then
            Exit Sub
        End If

        ' Export stays disabled unless at least one record is listed below.
        cmdExportacao.Enabled = False

        sCompetencia = VB.Left(txeCompet.ClipText, 4) & VB.Right(txeCompet.ClipText, 2)
        If VB.Right(txeCompet.ClipText, 2) <> "13" And oLib.CR_fValidaCompetencia(sCompetencia) <> crOK Then
            X = oErr.CR_Msg(535, 16, "Crítica")
            txeCompet.SetFocus()
            GoTo Final
        End If

        ' The edit masks for settings 4, 5 and 20 must be configured. A nonzero return from any
        ' lookup shows a message, resets the toolbar and stops before the grid is rebuilt.
        If oModObj.CR_fGetMascEdicao(4, "global", sMascTipoInscr, sMascAmbInscr) > 0 Then
            X = oErr.CR_Msg(30, 64, "Crítica")
            CRTBAR1.CR_SetBarra("0")

            Exit Sub
        End If
        If oModObj.CR_fGetMascEdicao(5, "global", sMascCNPJFilial, sMascNroFilial) > 0 Then
            X = oErr.CR_Msg(31, 64, "Crítica")
            CRTBAR1.CR_SetBarra("0")

            Exit Sub
        End If
        If oModObj.CR_fGetMascEdicao(20, "global", sMascNroSeq20, sNroSeq20) > 0 Then
            X = oErr.CR_Msg(32, 64, "Crítica")
            CRTBAR1.CR_SetBarra("0")

            Exit Sub
        End If
        '--------------------------------
        'apresentar em Grid
        Call sMontaGrid()

        '-------------------------------------------------------
        ' Quantidade de Registros Processados
        Dim iQtdeReg As Short
        iQtdeReg = 0

        '---------------------------------------------------------
        With oEsoS1280
            ' Filter: the generation picked in lstLista (date from characters 1 to 10, time from
            ' 14 to 21), the company and the typed competency. When midEvento is set, the event id
            ' narrows it further.
            .DataGeracao = VB.Left(lstLista.Text, 10)
            .HoraGeracao = Mid(lstLista.Text, 14, 8)
            .CodEmpresa = HSIS.CodEmpresa
            .Competencia = CInt(txeCompet.ClipText)
            If midEvento <> "" Then
                .idEvento = midEvento
            End If
            .TotalSet = True
            .MontaSet()
            ' With no match, the grid stays as sMontaGrid left it and export stays disabled.
            If .Retorno <> crOK Then GoTo Final
            Dim sOpPort As String
            sOpPort = .cnpjOpPortuario
            '------------------------
            GridHeader.Rows = 1
            ' ir lendo registros e adicionando ao grid
            Do While .Retorno = crOK

                ' Each row is thirty tab-separated cells in sMontaGrid's column order, appended
                ' after the header row. Other handlers read them by index: 1 to 5 are the key, 8
                ' is Exportado, 11 the event id and 29 the return receipt. The competency is shown
                ' as yyyy/mm and turned back into yyyymm with Left 4 and Right 2. An empty
                ' Exportado or receipt becomes a single space.
                iQtdeReg = iQtdeReg + 1
                '----------------------------------------------
                GridHeader.AddItem(" " & Chr(9) & .DataGeracao & Chr(9) & .HoraGeracao & Chr(9) & .CodEmpresa & Chr(9) & VB6Methods.Format6(.Competencia, "0000/00", 0, 0) & Chr(9) & .NroFilial & Chr(9) & oModObj.CR_f77GetNomeFilial(.CodEmpresa, .NroFilial) & Chr(9) & .IndExportacao & Chr(9) & If(.Exportado = "", " ", .Exportado) & Chr(9) & .Evento & Chr(9) & .versao & Chr(9) & .idEvento & Chr(9) & If(.indApuracao = 2, "2-13º Salário", "1-Folha Mensal") & Chr(9) & .perApuracao & Chr(9) & If(.indRetificacao = 1, "1-Não", "2-Sim") & Chr(9) & If(.nrRecibo = "", " ", .nrRecibo) & Chr(9) & .tpAmb & Chr(9) & .procEmi & Chr(9) & "" & Chr(9) & .verProc & Chr(9) & .tpInscricao & Chr(9) & .nrInscricao & Chr(9) & .indSubstPatr & Chr(9) & .percRedContrib & Chr(9) & .cnpjOpPortuario & Chr(9) & "" & Chr(9) & "" & Chr(9) & VB6Methods.Format6(.fatorMes, "#,##0.0000", 0, 0) & Chr(9) & VB6Methods.Format6(.fator13, "#,##0.00", 0, 0) & Chr(9) & .nrReciboRetorno, -1)
                '----------------------------------------------
                .LeProximo()
            Loop
            '----------------------------------------------
            If iQtdeReg < 14 Then GridHeader.Rows = Me.GridHeader.Height / 230 'ajusta alturas das linhas
            '----------------------------------------------
            If iQtdeReg > 0 Then
                ' With fewer than 14 records, the row count has just been reset to the
                ' height-based count, so the grid ends with blank padding rows whose column 1 is
                ' empty.
                cmdExportacao.Enabled = True
            Else
                cmdExportacao.Enabled = False
            End If
        End With

Final:
        Me.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault

        Exit Sub

TrataErro:
        X = oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "CmdBusca_Click", 0)
        Resume Final
        Resume
    End Sub
    '----------------------------------------------------------
    ' [ Private Sub cmdDesmarcaTodos_Click ]
    '	Procedimento - Desmarca todos os registros selecionados
    '	-----------------------------------------------------------------------
    Private Sub cmdDesmarcaTodos_Click() Handles cmdDesmarcaTodos.Click
        ' Clears the checkmark in column 0 of every row that has data in column 1, and skips the
        ' padding rows.
        Dim W_Cont As Short
        For W_Cont = 1 To GridHeader.Rows - 1
            GridHeader.Row = W_Cont
            GridHeader.Col = 1
            If GridHeader.Text <> "" Then
                GridHeader.Col = 0
                ' Loading a picture with no file gives an empty picture, which removes the mark.
                GridHeader.CellPicture = VB6Methods.LoadPicture6(Nothing, Nothing, Nothing, Nothing, Nothing)
            End If
        Next
    End Sub
    Private Sub cmdExcluiEvento_Click() Handles cmdExcluiEvento.Click

        ' Toggles exclusion-selection mode. Widening column 0 to 500 exposes the checkmarks and
        ' enables the select-all, clear-all and generate-exclusion buttons, and width 0 hides the
        ' column and disables them. Existing checkmarks are not cleared when the mode is turned
        ' off.
        If idEvExcl = True Then
            GridHeader.ColWidth(0) = 0
            GridHeader.ScrollBars = 3
            cmdSelecionaTodos.Enabled = False
            cmdDesmarcaTodos.Enabled = False
            cmdGeraExclEvento.Enabled = False
            idEvExcl = False

        Else
            GridHeader.ColWidth(0) = 500
            GridHeader.ScrollBars = 3
            cmdSelecionaTodos.Enabled = True
            cmdDesmarcaTodos.Enabled = True
            cmdGeraExclEvento.Enabled = True

            idEvExcl = True

        End If

    End Sub

    Private Sub cmdExportacao_Click() Handles cmdExportacao.Click
        '-----------------------------------------
        'verificar privilegio de abrir o form  (quem pode atualizar)
        If CR_f76ChecaUsrPriv(lsUsrPrivInd, CRSegMgr80.crEnumPrivilegios.crPrvATUALIZAR, 0) Then
            ' pGeraXML1280 checks the same privilege again before it reads anything.
            Call pGeraXML1280()
        End If

    End Sub
    '------------------------------------------------------------------
    ' pGeraXML1280
    ' Geração do arquivo XML para eventos do eSocial - Informações Complementares aos Eventos Periódicos
    '------------------------------------------------------------------
    Private Sub pGeraXML1280()
        ' Errors jump to TrataErro, which reports the error and closes the progress window. The
        ' routine then ends without showing the result messages.
        On Error GoTo TrataErro
        Dim ssql As String = ""

        Dim rsDados As ADODB.Recordset
        Dim Objeto1280 As Object = Nothing
        Dim oGerador As New HGeraXML.NS_ClsGeraXML.ClsGeraXML
        Dim oAssinador As New HAssinaXML.ClsAssinaXML
        Dim vtOpPort() As HGeraXML.NS_evtInfoComplPer.EvtInfoComplPerInfoSubstPatrOpPort
        Dim iErro As Short
        Dim PctRegs As Double
        Dim vsMsg As String = ""
        Dim viReg As Integer
        Dim viCont As Short
        Dim iAssinaXML As Short
        Dim bXMLGerado As Boolean
        Dim sFilial As String = ""
        Dim iQtdOp As Short = 0

        ' Classe informações Complementares aos eventos periódicos
        '--------------------------------------------------------
        If Not CR_f76ChecaUsrPriv(lsUsrPrivInd, CRSegMgr80.crEnumPrivilegios.crPrvATUALIZAR, 0) Then
            Exit Sub
        End If
        ' Parameter 630 of the responsible branch, the value cmdAtualizacao_Click stores as tpAmb,
        ' is read into sFilial and set to "0" when absent. It is passed to ESO_ContaReg, and when
        ' it equals "1" the query below leaves out rows already exported as S.
        iFilialResp = Val(oModObj.CR_f77GetParamEmpESocial(HSIS.CodEmpresa, 1))
        oParFil.FilCodEmpresa = HSIS.CodEmpresa
        oParFil.FilNroFilial = iFilialResp
        oParFil.FilNroSequencial = 630
        oParFil.MontaSet()
        If oParFil.Retorno = crOK Then
            sFilial = oParFil.FilConteudoParam
        Else
            sFilial = "0"
        End If

        'Conta quantos registros existem para poder dimencionar o progress bar
        Dim sDataGraLst As String = VB.Left(lstLista.Text, 10)
        Dim sHoraGraLst As String = Mid(lstLista.Text, 14, 8)
        ' The count only scales the bar. With 5 records each row adds 20. With 0 records PctRegs
        ' stays 0 and the bar does not move until the final 100.
        viReg = ESO_ContaReg(sDataGraLst, sHoraGraLst, HSIS.CodEmpresa, "ESO_S1280_INFO_COMPL_PERIODIC", sFilial)
        If viReg <> 0 Then
            PctRegs = 100 / viReg
        End If
        'BUSCA DADOS ****************************************************************************
        '----------------------------------------------------------------
        ssql = ""
        ' The @date and $[text] forms are converted by oSQL.CR_Traduz into CR_SQLGerado before
        ' execution. A failed conversion shows error 1019 and ends the export.
        ssql = ssql & " SELECT * FROM ESO_S1280_INFO_COMPL_PERIODIC "
        ssql = ssql & " WHERE DataGeracao = @" & VB.Left(lstLista.Text, 10)
        ssql = ssql & " AND HoraGeracao = $[" & Mid(lstLista.Text, 14, 8) & "]"
        ssql = ssql & " AND CodEmpresa = $[" & HSIS.CodEmpresa & "]"
        ssql = ssql & " AND Evento = $[S-1280]"

        If sFilial = "1" Then
            ssql = ssql & " AND (Exportado Is Null OR Exportado <> $[S]) "
        End If

        ' Sorting by port operator CNPJ fixes the order of the collected CNPJ list and decides
        ' which row supplies the header fields.
        ssql = ssql & " ORDER BY cnpjOpPortuario "

        If oSQL.CR_Traduz(ssql, False) Then
            rsDados = HSIS.BDConexao.Execute(oSQL.CR_SQLGerado)
        Else
            iErro = oErr.CR_ExibeErros(1019, oSQL.CR_MsgErro & vbCrLf & oSQL.CR_SQLGerado, 16, "Método: MontaSet", 0)
            Exit Sub
        End If


        ' With no row, bXMLGerado stays False and only the "no XML" warning appears, with an empty
        ' detail.
        If Not rsDados.EOF Then
            bXMLGerado = True
            '***********************************************************************************
            viCont = 0


            '------------------------------------------------
            Objeto1280 = New HGeraXML.NS_evtInfoComplPer.eSocial
            ' Header fields come from the first row only, and the loop below reads later rows just
            ' for their CNPJs. Rows of one generation share the event id set once per run, so the
            ' first row stands for all of them. NULL columns become 0 or an empty string.
            Objeto1280.evtInfoComplPer.Id = If(VB6VariantMethods.IsNull6(rsDados!idEvento.Value), "", rsDados!idEvento.Value)

            Objeto1280.evtInfoComplPer.ideEvento.indRetif = If(VB6VariantMethods.IsNull6(rsDados!indRetificacao.Value), 0, rsDados!indRetificacao.Value)
            ' A receipt number is sent only for rectifications (2). For any other value nrRecibo
            ' is left empty.
            If Not VB6VariantMethods.IsNull6(rsDados!indRetificacao.Value) AndAlso rsDados!indRetificacao.Value = 2 Then
                Objeto1280.evtInfoComplPer.ideEvento.nrRecibo = If(VB6VariantMethods.IsNull6(rsDados!nrRecibo.Value), "", rsDados!nrRecibo.Value)
            Else
                Objeto1280.evtInfoComplPer.ideEvento.nrRecibo = VB6VariantMethods.Empty6
            End If

            Objeto1280.evtInfoComplPer.ideEvento.indApuracao = If(VB6VariantMethods.IsNull6(rsDados!indApuracao.Value), 0, rsDados!indApuracao.Value)
            Objeto1280.evtInfoComplPer.ideEvento.perApur = If(VB6VariantMethods.IsNull6(rsDados!perApuracao.Value), "", rsDados!perApuracao.Value)

            Objeto1280.evtInfoComplPer.ideEvento.tpAmb = If(VB6VariantMethods.IsNull6(rsDados!tpAmb.Value), 0, rsDados!tpAmb.Value)
            Objeto1280.evtInfoComplPer.ideEvento.procEmi = If(VB6VariantMethods.IsNull6(rsDados!procEmi.Value), 0, rsDados!procEmi.Value)
            Objeto1280.evtInfoComplPer.ideEvento.verProc = If(VB6VariantMethods.IsNull6(rsDados!verProc.Value), "", rsDados!verProc.Value)
            Objeto1280.evtInfoComplPer.ideEmpregador.tpInsc = If(VB6VariantMethods.IsNull6(rsDados!tpInscricao.Value), 0, rsDados!tpInscricao.Value)
            Objeto1280.evtInfoComplPer.ideEmpregador.nrInsc = If(VB6VariantMethods.IsNull6(rsDados!nrInscricao.Value), "", rsDados!nrInscricao.Value)


            Objeto1280.evtInfoComplPer.infoSubstPatr.indSubstPatr = If(VB6VariantMethods.IsNull6(rsDados!indSubstPatr.Value), 0, rsDados!indSubstPatr.Value)
            ' percRedContrib passes through ESO_Valida_Valor with 2, and a NULL column gives 0.
            Objeto1280.evtInfoComplPer.infoSubstPatr.percRedContrib = If(VB6VariantMethods.IsNull6(rsDados!percRedContrib.Value), 0, ESO_Valida_Valor(rsDados!percRedContrib.Value, 2))
            ' The activity block is built only when fator13 is nonzero. Otherwise infoAtivConcom
            ' is Nothing and fatorMes is not sent either, even when it has a value.
            If Not VB6VariantMethods.IsNull6(rsDados!fator13.Value) AndAlso rsDados!fator13.Value <> 0 Then
                Objeto1280.evtInfoComplPer.infoAtivConcom.fator13 = If(VB6VariantMethods.IsNull6(rsDados!fator13.Value), 0, ESO_Valida_Valor(rsDados!fator13.Value, 2))
                Objeto1280.evtInfoComplPer.infoAtivConcom.fatorMes = If(VB6VariantMethods.IsNull6(rsDados!fatorMes.Value), 0, ESO_Valida_Valor(rsDados!fatorMes.Value, 2))
            Else
                Objeto1280.evtInfoComplPer.infoAtivConcom = Nothing
            End If

            ' The array starts with one element at index 0. The first accepted CNPJ fills index 0
            ' and each further one is appended at a new upper bound.
            VB6ArrayMethods.Redim6(vtOpPort, 0, 0)
            '#################################################################################################################
            Do While Not rsDados.EOF
                ' Every row counts toward progress. Only CNPJs that are not NULL, not empty and
                ' not the fourteen-nines placeholder enter the array.
                viCont = viCont + 1
                If Not VB6VariantMethods.IsNull6(rsDados!cnpjOpPortuario.Value) AndAlso rsDados!cnpjOpPortuario.Value <> "99999999999999" Then
                    If Not VB6VariantMethods.IsNull6(rsDados!cnpjOpPortuario.Value) AndAlso rsDados!cnpjOpPortuario.Value <> "" Then
                        ' With rows ordered A, B, 99999999999999: A fills index 0 and iQtdOp
                        ' becomes 1. B resizes the array to 0..1, fills index 1 and iQtdOp becomes
                        ' 2. The placeholder is skipped.
                        If iQtdOp > 0 Then VB6ArrayMethods.RedimPreserve6(vtOpPort, 0, VB6ArrayMethods.UBound6(vtOpPort, 1) + 1)
                        vtOpPort(VB6ArrayMethods.UBound6(vtOpPort, 1)).cnpjOpPortuario = If(VB6VariantMethods.IsNull6(rsDados!cnpjOpPortuario.Value), "", rsDados!cnpjOpPortuario.Value)
                        iQtdOp = iQtdOp + 1
                    End If
                End If
                oProgresso.CR_iTituloProcesso = "Processando... "
                oProgresso.CR_iTituloJanela = "Gerando Dados para Emissão do XML"
                oProgresso.CR_SetProgresso("Gerando envio do Evento ao Ambiente do eSocial...", viCont * PctRegs)
                rsDados.MoveNext()
            Loop
            ' With no accepted CNPJ the block is Nothing, so the initial empty element is never
            ' sent.
            If iQtdOp > 0 Then
                Objeto1280.evtInfoComplPer.infoSubstPatrOpPort = vtOpPort
            Else
                Objeto1280.evtInfoComplPer.infoSubstPatrOpPort = Nothing
            End If
            '########################################################

            If gCaminhoGeraXMLeSocial = "" Then
                ' An empty output path means company parameter 4 is missing, so the export closes
                ' progress and stops. A path whose folder does not exist is created below.
                VB6Methods.MsgBox6("Informe o parâmetro de empresa nº 4", MsgBoxStyle.Information, Nothing)
                oProgresso.CR_Termina()
                Exit Sub
            ElseIf VB6Methods.Dir6(gCaminhoGeraXMLeSocial, FileAttribute.Directory) = "" Then
                MkDir(gCaminhoGeraXMLeSocial)

            End If

            oGerador.CaminhoArquivo = gCaminhoGeraXMLeSocial
            '---------------------------------------------------
            'gera arquivo XML
            iErro = oGerador.GerarArquivo(HGeraXML.NS_ClsGeraXML.ClsGeraXML.hTipoArquivoXSD.XSD_EvtInfoComplPer, Objeto1280)
            ' GerarArquivo returns 0 on success. Only then does the signer open the file written
            ' into the same folder, named S1280_ followed by the event id and .xml.
            If iErro = 0 Then 'não retornou erros
                '-----------------------------------------------------------------------------------
                'Assina XML
                iAssinaXML = oAssinador.AssinarArquivo(gCaminhoGeraXMLeSocial & "S1280_" & Objeto1280.evtInfoComplPer.id & ".xml", vSerialCertificado, vCaminhoCertificado)

            End If

            ' Failures are appended to vsMsg as the event id followed by HGERA or HASSINA and the
            ' component's return code, and the final warning shows them.
            If iErro <> 0 Then
                bXMLGerado = False
                vsMsg = vsMsg & " " & Objeto1280.evtInfoComplPer.id & " - HGERA " & iErro
            Else

                ' The rows are marked S only when both generation and signing returned 0.
                If iAssinaXML <> 0 Then
                    bXMLGerado = False
                    vsMsg = vsMsg & " " & Objeto1280.evtInfoComplPer.id & " - HASSINA " & iAssinaXML
                Else
                    '             '-UPDATE -  ATUALIZA REGISTROS NÃO SELECIONADOS - GERA CSV
                    '--------------------------------------------------------------
                    ssql = ""
                    ' The whole generation is marked S only once its XML was written and signed.
                    ssql = ssql & " UPDATE ESO_S1280_INFO_COMPL_PERIODIC SET "
                    ssql = ssql & " Exportado = $[S] "
                    ssql = ssql & " WHERE DataGeracao = @" & VB.Left(lstLista.Text, 10)
                    ssql = ssql & " AND HoraGeracao = $[" & Mid(lstLista.Text, 14, 8) & "]"
                    ssql = ssql & " AND CodEmpresa = $[" & HSIS.CodEmpresa & "]"
                    ssql = ssql & " AND Evento = $[S-1280]"
                    ' The id condition limits the update to rows of this generation that carry the
                    ' exported event id.
                    ssql = ssql & " AND idEvento = $[" & Objeto1280.evtInfoComplPer.id & "]"

                    If oSQL.CR_Traduz(ssql, False) Then
                        HSIS.BDConexao.Execute(oSQL.CR_SQLGerado, , -1) 'recordsaffected não retorna o valor correto
                    Else
                        iErro = oErr.CR_ExibeErros(1019, oSQL.CR_MsgErro & vbCrLf & oSQL.CR_SQLGerado, 16, "Método: MontaSet", 0)
                        Exit Sub
                    End If
                End If
            End If
        End If

        ' Reached whether or not a file was written. Progress is closed before the result message.
        oProgresso.CR_SetProgresso("Gerando envio do Evento ao Ambiente do eSocial...", 100)
        oProgresso.CR_Termina()

        VB6Methods.DoEvents6()
        If bXMLGerado Then
            VB6Methods.MsgBox6("Arquivos XML gerados com sucesso em " & gCaminhoGeraXMLeSocial & " ", MsgBoxStyle.Information, Nothing)
            ' Called only after a successful export, through the same module that
            ' cmdAtualizacao_Click asks about a pending previous event.
            oModObj.CR_f77CtrGerEventoSet("S-1280")
        Else
            VB6Methods.MsgBox6("ATENÇÃO - Não houve geração de arquivos XML!" & vsMsg, MsgBoxStyle.Exclamation, Nothing)
        End If

        rsDados = Nothing
        Exit Sub
TrataErro:
        iErro = oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Exportação XML ambiente eSocial Lin.: " & Erl(), 0)
        oProgresso.CR_Termina()
    End Sub
    '-------------------------------------------------------------------------
    ' [ cmdGeraExclEvento_Click ]
    ' Gravar Exclusão Evento selecionado para que possa ser enviado a eSocial  
    '-------------------------------------------------------------------------
    Private Sub cmdGeraExclEvento_Click() Handles cmdGeraExclEvento.Click
        Dim PCT As Double
        Dim W_Cont As Short
        Dim vdata As Date
        Dim vhora As String = ""
        Dim bln As Boolean = False
        Dim viCont As Short = 0

        ' Writes an S-3000 exclusion for each marked grid row and marks the matching S-1280 rows
        ' E, then reloads the grid.
        If Not CR_f76ChecaUsrPriv(lsUsrPrivInd, CRSegMgr80.crEnumPrivilegios.crPrvATUALIZAR, 0) Then Exit Sub

        ' Same one-second wait as in the generation run, so the stamp taken next falls in a later
        ' second than the click. All exclusion records written by this click share that date and
        ' time.
        PCT = VB6Methods.Timer6()
        Do
            System.Threading.Thread.Sleep(50)
        Loop Until VB6Methods.Timer6() > PCT + 1 OrElse VB6Methods.Timer6() < PCT
        vdata = CDate(VB6Methods.Format6(VB.Today, "dd/mm/yyyy", 0, 0))
        vhora = VB6Methods.Format6(VB.TimeOfDay, "hh:mm:ss", 0, 0)

        ' Row 0 is the header, so the scan starts at row 1 and includes the padding rows, which
        ' never carry a mark.
        For W_Cont = 1 To GridHeader.Rows - 1
            GridHeader.Row = W_Cont

            'Verifica se esta marcada para gerar a exclusão
            GridHeader.Col = 0
            ' A row counts as marked when its column 0 picture is the picOk picture object itself.
            If GridHeader.CellPicture Is picOk.Picture Then
                viCont = viCont + 1
                '-----------------------------------------------------------------------------------------------
                'Grava o Evento de Exclusão Para Todos os Eventos da Filial Não Conferidos no Grid
                '------------------------------------------------------------------------------
                ' Grava o Evento de Exclusão no Cadastro 
                '------------------------------------------------------------------------------

                With oEsoS1280
                    ' The key comes from columns 1 to 5 of GridHeader.RowSel, with the competency
                    ' turned from yyyy/mm back into yyyymm. MontaSet then opens the matching
                    ' S-1280 rows. When none match, the jump to TrataProximo skips the exclusion
                    ' record, and the marking loop finds nothing to mark.
                    .DataGeracao = GridHeader.TextMatrix(GridHeader.RowSel, 1)
                    .HoraGeracao = GridHeader.TextMatrix(GridHeader.RowSel, 2)
                    .CodEmpresa = GridHeader.TextMatrix(GridHeader.RowSel, 3)
                    .Competencia = CInt(VB.Left(GridHeader.TextMatrix(GridHeader.RowSel, 4), 4) & VB.Right(GridHeader.TextMatrix(GridHeader.RowSel, 4), 2))
                    .NroFilial = Val(GridHeader.TextMatrix(GridHeader.RowSel, 5))

                    .TotalSet = True
                    .MontaSet()
                    If .Retorno <> crOK Then GoTo TrataProximo

                    ' The exclusion copies the found row's header data. nrReciboEvento takes its
                    ' return receipt, which the selection rules require to be filled.
                    With oExclEventos
                        ' The date is stored as text through CStr, and the time as the hh:mm:ss
                        ' string taken after the wait.
                        .DataGeracao = CStr(vdata)
                        .HoraGeracao = vhora
                        .CodEmpresa = oEsoS1280.CodEmpresa
                        .NroFilial = oEsoS1280.NroFilial
                        .IndExportacao = "S"
                        .Exportado = ""
                        .Evento = oEsoS1280.Evento
                        .versao = oEsoS1280.verProc
                        .tpAmb = oEsoS1280.tpAmb
                        .procEmi = oEsoS1280.procEmi
                        .verProc = oEsoS1280.verProc
                        .tpInscricao = oEsoS1280.tpInscricao
                        .nrInscricao = oEsoS1280.nrInscricao
                        .nrReciboEvento = oEsoS1280.nrReciboRetorno
                        .cpfTrab = ""
                        .nisTrab = ""
                        .indApuracao = oEsoS1280.indApuracao
                        .perApuracao = oEsoS1280.perApuracao
                        .nrReciboRetorno = ""

                        '# Pesquisa Chave
                        If Not .BuscaChave Then
                            ' An exclusion is written only when BuscaChave finds none for its key.
                            ' Its event id is built for S-3000 from the same inscription type and
                            ' number. bln then triggers the message that points to the S-3000
                            ' screen.
                            .idEvento = oModObj.CR_f77GetIdEvento(.tpInscricao, .nrInscricao, "S-3000")
                            '# Grava Registro
                            .Salva(1)
                            'Seta a Variável Boleana 
                            bln = True
                        End If
                    End With
TrataProximo:
                    ' Every S-1280 row in the open set is marked E. The generation run's delete
                    ' leaves E rows in place, and the selection rules no longer accept them
                    ' because column 8 is no longer S.
                    Do While .Retorno = crOK
                        .TotalSet = False
                        .BuscaChave()
                        .Exportado = "E"
                        .Salva(2)
                        .LeProximo()
                    Loop
                End With
            End If
        Next

        If bln Then
            Call VB6Methods.MsgBox6("Foi gerado o evento de exclusão, o procedimento de envio deve ser executado na tela do evento S-3000!", MsgBoxStyle.Information, Nothing)
        End If

        ' This check comes after the success message. With at least one mark the grid is reloaded
        ' through CmdBusca_Click so the new E values appear.
        If viCont = 0 Then
            Call VB6Methods.MsgBox6("Não há nenhum evento selecionado para a exclusão!", MsgBoxStyle.Critical, "Crítica")
            Exit Sub
        End If
        Call CmdBusca_Click()

    End Sub

    Private Sub cmdSelecionaTodos_Click() Handles cmdSelecionaTodos.Click
        Dim cont As Short = GridHeader.Rows - 1
        Dim W_Cont As Short
        Dim bln As Boolean = False
        ' Marks only rows with data whose Exportado column 8 is S and whose return receipt in
        ' column 29 is filled.
        For W_Cont = 1 To cont
            GridHeader.Row = W_Cont
            'Marca o Registro sé já não estiver
            If Trim(GridHeader.TextMatrix(GridHeader.Row, 1)) <> "" Then
                'Incluido para verificar se o registro esta exportado
                If GridHeader.TextMatrix(GridHeader.Row, 8) <> "S" Or GridHeader.TextMatrix(GridHeader.Row, 29) = "" Then
                    ' bln limits the refusal message to one per click, however many rows fail.
                    If bln = False Then
                        Call VB6Methods.MsgBox6("Somente registros com Recibo de Retorno do ambiente do eSocial podem ser selecionados!", MsgBoxStyle.Critical, "Crítica")
                        bln = True
                    End If
                Else
                    GridHeader.Col = 0
                    GridHeader.CellPicture = picOk.Picture
                End If
            End If
        Next
    End Sub
    Private Sub CRTBAR1_Clicado(ByVal Button As VBLibrary.VB6Button) Handles CRTBAR1.Clicado

        On Error GoTo TrataErro

        ' Toolbar keys drive a small edit state. EDITA unlocks txCampo, CANCELA clears and locks
        ' it, and SALVA and EXCLUI check their privilege before touching the database.
        Select Case Button.Key
            Case "SAI"
                Me.Close()
                Exit Sub

            Case "EDITA"
                Call sBloqueiaCampos(False)
                CRTBAR1.CR_SetBarra("2211360")
                ' Editing a grid row, so a later EXCLUI targets that row rather than the whole
                ' generation.
                iExclGeracao = False
            Case "CANCELA"
                Call sLimpaCampos()
                Call sBloqueiaCampos(True)
                CRTBAR1.CR_SetBarra("2222200")

            Case "SALVA"
                'verificar privilegio de atualizar
                If Not CR_f76ChecaUsrPriv(lsUsrPrivInd, CRSegMgr80.crEnumPrivilegios.crPrvATUALIZAR, 0) Then Exit Sub
                '-------------------------------------------------------

                With oEsoS1280
                    ' Key from the selected grid row. The four editable fields are copied over the
                    ' record, then BuscaChave and Salva(2) store it. indRetificacao is taken from
                    ' its text box as typed.
                    .DataGeracao = GridHeader.TextMatrix(GridHeader.RowSel, 1)
                    .HoraGeracao = GridHeader.TextMatrix(GridHeader.RowSel, 2)
                    .CodEmpresa = GridHeader.TextMatrix(GridHeader.RowSel, 3)
                    .Competencia = CInt(VB.Left(GridHeader.TextMatrix(GridHeader.RowSel, 4), 4) & VB.Right(GridHeader.TextMatrix(GridHeader.RowSel, 4), 2))
                    .NroFilial = Val(GridHeader.TextMatrix(GridHeader.RowSel, 5))

                    .IndExportacao = txCampo(0).Text
                    .Exportado = txCampo(1).Text
                    .indRetificacao = txCampo(2).Text
                    .nrRecibo = txCampo(3).Text

                    .TotalSet = True
                    .BuscaChave()
                    .Salva(2)
                    ' Only a successful save is audited. The grid is then reloaded and toolbar
                    ' button 7, which GridHeader_Click also uses to cancel, resets the edit state.
                    If .Retorno = crOK Then
                        ' Auditoria
                        oAudit.CR_Registra("S1280 Informações Complementares/Edita/Empresa " & .CodEmpresa & " /Filial " & CStr(.NroFilial))
                        Call CmdBusca_Click()
                        CRTBAR1.CR_ClicaBotao(7)
                    End If
                End With

            Case "EXCLUI"
                'verificar privilegio de exclusão
                If Not CR_f76ChecaUsrPriv(lsUsrPrivInd, CRSegMgr80.crEnumPrivilegios.crPrvEXCLUIR, 0) Then Exit Sub
                '-------------------------------------------------------------------
                If iExclGeracao Then
                    ' A picked generation asks about deleting the whole generation, with No as the
                    ' default button. A grid row uses message 12 from oErr. Any answer but Yes
                    ' leaves through Final.
                    If VB6Methods.MsgBox6(" Você confirma a exclusão de toda geração" & " Data: " & VB.Left(lstLista.Text, 10) & "  Hora: " & Mid(lstLista.Text, 14, 8), MsgBoxStyle.YesNo + MsgBoxStyle.Question + MsgBoxStyle.DefaultButton2, "Exclusão") <> MsgBoxResult.Yes Then GoTo Final
                Else
                    If oErr.CR_Msg(12, 292, "Exclusão") <> vbYes Then
                        GoTo Final
                    End If
                End If

                Me.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbHourglass
                With oEsoS1280
                    If iExclGeracao Then
                        ' The generation picked in the list, "date - time - branch" as sCarregaTelaId
                        ' reads it.
                        .DataGeracao = VB.Left(lstLista.Text, 10)
                        .HoraGeracao = Mid(lstLista.Text, 14, 8)
                        .CodEmpresa = HSIS.CodEmpresa
                        .Competencia = CInt(txeCompet.ClipText)
                        .NroFilial = Val(Mid(lstLista.Text, 25, 4))
                    Else
                        ' Grid-row deletion uses the same key columns 1 to 5 as SALVA.
                        .DataGeracao = GridHeader.TextMatrix(GridHeader.RowSel, 1)
                        .HoraGeracao = GridHeader.TextMatrix(GridHeader.RowSel, 2)
                        .CodEmpresa = GridHeader.TextMatrix(GridHeader.RowSel, 3)
                        .Competencia = CInt(VB.Left(GridHeader.TextMatrix(GridHeader.RowSel, 4), 4) & VB.Right(GridHeader.TextMatrix(GridHeader.RowSel, 4), 2))
                        .NroFilial = Val(GridHeader.TextMatrix(GridHeader.RowSel, 5))
                    End If
                    .Exclui()
                    ' On success the deletion is audited, the edit state is cancelled and the grid
                    ' is rebuilt empty.
                    If .Retorno = crOK Then
                        ' Auditoria
                        oAudit.CR_Registra("S1280 Informações Complementares/Exclui/Empresa " & .CodEmpresa & " /Filial " & CStr(.NroFilial))
                        CRTBAR1.CR_ClicaBotao(7)
                        Call sLimpaCampos()
                        Call sMontaGrid()
                    End If
                End With

                ' Runs even when Exclui failed. Whole-generation mode is turned off and the list
                ' is rebuilt from the database.
                iExclGeracao = False
                Call sCarregaLista()
        End Select

Final:
        Me.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault

        Exit Sub

TrataErro:
        ' After reporting the error, execution resumes at Final so the pointer is restored.
        X = oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Operação", 0)
        Resume Final
    End Sub

    Private Sub Form_Load() Handles MyBase.Load
        ' seta form   
        Me.Icon = CR77LibView.FMDI.Icon
        Me.Top = 45
        Me.Left = 45

        '------------------------------------------------------------------------
        lsUsrPrivInd = P_Priv.InfComplPe

        CRTBAR1.CR_MostraTitulo(HSIS.MostraTituloTBar)
        ' Muda na toolbar p/ ABRIR
        CRTBAR1.CR_SetBarra("2222200")

        '------------------------------------------------------------------------

        'seta conexão na classe de estruturas de dados
        With oEsoS1280
            .BDConexao = HSIS.BDConexao
            .BDClasse = HSIS.BDClasse
        End With
        With oEmp
            .CR_BDClasse = HSIS.BDClasse
            .CR_BDConexao = HSIS.BDConexao
            .CR_TempPath = HSIS.DiretorioTemp
        End With
        With oFilial
            .BDConexao = HSIS.BDConexao
            .BDClasse = HSIS.BDClasse
        End With

        oParFil.BD = HSIS.BDConexao
        oParFil.TipoBanco = HSIS.BDClasse
        oExclEventos.BDConexao = HSIS.BDConexao
        oExclEventos.BDClasse = HSIS.BDClasse

        '-----------------------------------------------
        'monta array das ids - array vtESIndCom com os tipos de comercialização
        ReDim vtESIndCom(5)
        ' ReDim vtESIndCom(5) gives indices 0 to 5, and only 1 to 5 are filled.
        vtESIndCom(1).CodTipo = 0
        vtESIndCom(1).DenTipo = "0-Não se aplica"
        vtESIndCom(2).CodTipo = 2
        vtESIndCom(2).DenTipo = "2-Com. da Prod. por PF/Seg.Esp. direto no varejo a cons. final ou a outro prod. rural PF/seg.esp."
        vtESIndCom(3).CodTipo = 3
        vtESIndCom(3).DenTipo = "3-Com. da Produção por PF/Seg.Especial - Vendas a PJ ou a Intermediário PF"
        vtESIndCom(4).CodTipo = 8
        vtESIndCom(4).DenTipo = "8-Com. da Produção da PF/Seg.Especial - Vendas a ent. do Prog.Aquis.Alim. PAA"
        vtESIndCom(5).CodTipo = 9
        vtESIndCom(5).DenTipo = "9-Comercialização da Produção no Mercado Externo"
        '-----------------------------------------------------------------
        Call sMontaGrid()
        Call sBloqueiaCampos(True)
        sDefineTamCampo()
        ' Starts on the current month as yyyymm. The month is padded to two digits, so month 3
        ' becomes 03.
        txeCompet.Text = VB.Year(VB.Today) & VB6Methods.Format6(VB.Month(VB.Today), "0#", 0, 0)
    End Sub

    ' Lista em Tela no Grid
    Private Sub GridHeader_Click() Handles GridHeader.Click
        On Error GoTo TrataErro
        '--------------------------------------------
        ' Campos do Grid para Tela
        '-----------------------------
        With GridHeader
            ' An empty column 1 means the header or a padding row. Exclusion is disabled and
            ' button 7 cancels any half-typed edit.
            .Col = 1
            If Trim(.Text) = "" Then
                cmdExcluiEvento.Enabled = False
                CRTBAR1.CR_ClicaBotao(7) 'no botão de cancela, pois usuário pode ter digitado algo 
                Exit Sub
            End If

            Call sLimpaCampos()
            cmdExcluiEvento.Enabled = True

            ' cmdExcluiEvento was just enabled, so only idEvExcl decides whether the click also
            ' toggles the checkmark.
            If idEvExcl = True And cmdExcluiEvento.Enabled = True Then

                'Seleciona os eventos para a exclusão
                '--------------------------------------------------------------------
                GridHeader.Col = 1
                If GridHeader.Text = "" Then          ' Row Fixa
                    Exit Sub
                Else
                    ' Only exported rows (column 8 S) with a return receipt in column 29 may be
                    ' marked. Other rows are refused and their mark cleared.
                    If GridHeader.TextMatrix(GridHeader.RowSel, 8) <> "S" Or GridHeader.TextMatrix(GridHeader.RowSel, 29) = "" Then
                        Call VB6Methods.MsgBox6("Somente registros com Recibo de Retorno do ambiente do eSocial podem ser selecionados!", MsgBoxStyle.Critical, "Crítica")
                        GridHeader.Col = 0
                        GridHeader.CellPicture = VB6Methods.LoadPicture6(Nothing, Nothing, Nothing, Nothing, Nothing)
                    Else


                        'Efetua a Seleção do Evento
                        GridHeader.Col = 0
                        ' The pictures are compared by handle. A marked cell is cleared and an
                        ' unmarked one gets picOk.
                        If VB6Support.GetPictureHandle6(GridHeader.CellPicture) = VB6Support.GetPictureHandle6(picOk.Picture) Then
                            GridHeader.CellPicture = VB6Methods.LoadPicture6(Nothing, Nothing, Nothing, Nothing, Nothing)
                        Else
                            GridHeader.CellPicture = picOk.Picture
                        End If
                    End If


                End If
            End If
        End With

        '--------------------------------
        'apresentar em textos
        '--------------------------------
        With oEsoS1280
            ' The clicked row is reread from the database by key columns 1 to 5 and its editable
            ' fields copied into txCampo. The fields stay locked until EDITA.
            .DataGeracao = GridHeader.TextMatrix(GridHeader.RowSel, 1)
            .HoraGeracao = GridHeader.TextMatrix(GridHeader.RowSel, 2)
            .CodEmpresa = GridHeader.TextMatrix(GridHeader.RowSel, 3)
            .Competencia = CInt(VB.Left(GridHeader.TextMatrix(GridHeader.RowSel, 4), 4) & VB.Right(GridHeader.TextMatrix(GridHeader.RowSel, 4), 2))
            .NroFilial = CShort(GridHeader.TextMatrix(GridHeader.RowSel, 5))
            .TotalSet = False
            .MontaSet()
            If .Retorno <> crOK Then Exit Sub

            txCampo(0).Text = .IndExportacao
            txCampo(1).Text = .Exportado
            txCampo(2).Text = CStr(.indRetificacao)
            txCampo(3).Text = .nrRecibo
            'seta barra para Bloquear campo chave e permite edição e cancela
            CRTBAR1.CR_SetBarra("2122200")
        End With

Final:
        Me.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault

        Exit Sub

TrataErro:
        X = oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "GridHeader_Click", 0)
        Resume Final
        Resume
    End Sub
    'dois cliques no grid ou seta barra para edição
    Private Sub GridHeader_DblClick() Handles GridHeader.DblClick
        With GridHeader
            ' A double click on a data row opens the communication panel for the row's event id in
            ' column 11, then unlocks the fields for editing. A blank row only cancels.
            .Col = 1
            ' Edição se Existir Registro
            If Trim(.Text) = "" Then
                CRTBAR1.CR_ClicaBotao(7)
                Exit Sub
            Else
                .Col = 11
                'Troca formulário
                f77ESOPainelComunicacaoResumo.CR_IdEvento = Trim(.Text)
                .Col = 1
                Call f77ESOPainelComunicacaoResumo.Show(0, Nothing)

            End If
        End With

        Call sBloqueiaCampos(False)
        CRTBAR1.CR_SetBarra("2211360")
        iExclGeracao = False
    End Sub

    Private Sub lstLista_Click() Handles lstLista.Click
        Call sLimpaCampos()

        ' Picking a generation leaves exclusion mode and disables its buttons and export.
        ' CmdBusca_Click re-enables export when rows are found.
        idEvExcl = False
        cmdExcluiEvento.Enabled = False
        cmdSelecionaTodos.Enabled = False
        cmdDesmarcaTodos.Enabled = False
        cmdGeraExclEvento.Enabled = False
        cmdExportacao.Enabled = False

        If lstLista.ListCount > 0 Then
            Call CmdBusca_Click()
            '------------------------------------------
            'seta barra para Bloquear campo chave e permite edição e cancela
            CRTBAR1.CR_SetBarra("2212200")
            ' From here EXCLUI deletes the whole generation picked in the list.
            iExclGeracao = True
            '-----------------------------------------
        End If
    End Sub
    Private Sub opTpApur_Click(ByRef Index As Short)
        'Verifica se o tipo de competencia 13-- e habilita o mês 13
        If Index = 3 Then
            ' Option 3 switches the typed year to month 13 and option 2 back to the current month.
            ' Both then rebuild the list.
            If txeCompet.Text <> "" Then
                txeCompet.Text = VB.Left(txeCompet.ClipText, 4) & 13
            End If
            Call sCarregaLista()
        ElseIf Index = 2 Then
            If txeCompet.Text <> "" Then
                txeCompet.Text = VB.Left(txeCompet.ClipText, 4) & VB6Methods.Format6(VB.Month(VB.Today), "0#", 0, 0)
            End If
            Call sCarregaLista()
        End If

    End Sub
    Private Sub txeCompet_Change() Handles txeCompet.Change
        'Verifica se o tipo de competencia 13-- e habilita o mês 13
        If VB.Right(txeCompet.Text, 2) = "13" Then
            ' Keeps the option buttons in step with the typed month, then rebuilds the list.
            opTpApur(3).Value = True
        Else
            opTpApur(2).Value = True
        End If
        Call sCarregaLista()
    End Sub

    Private Sub sCarregaLista()
        Dim src As String = ""
        Dim viCont As Short
        Dim vsCompetencia As String = ""
        Dim iAno As Short
        Dim iMes As Short
        Dim vsDataIniMes As Object = Nothing
        Dim vsDataFimMes As Object = Nothing

        On Error GoTo TrataErro

        ' Clears export, whole-generation mode and the grid first. When the competency is
        ' incomplete, the list itself is left as it was.
        cmdExportacao.Enabled = False
        iExclGeracao = False
        Call sMontaGrid()

        '------------------------------------------------------------
        'Lista os Lançamento já existentes por Mês/Ano selecionado
        If VB6Methods.Len6(txeCompet.ClipText) = 6 Then
            vsCompetencia = VB.Left(txeCompet.ClipText, 4) & VB.Right(txeCompet.ClipText, 2)
            If VB.Right(txeCompet.ClipText, 2) <> "13" And oLib.CR_fValidaCompetencia(vsCompetencia) <> crOK Then
                X = oErr.CR_Msg(535, 16, "Crítica")
                txeCompet.SetFocus()
                GoTo Final
            End If

            ' For a regular month the first and last days are built as dd/mm/yyyy strings. For
            ' month 13 they stay Nothing.
            If CShort(VB.Right(txeCompet.ClipText, 2)) <> 13 Then
                iAno = CShort(VB.Left(txeCompet.ClipText, 4))
                iMes = CShort(VB.Right(txeCompet.ClipText, 2))
                vsDataIniMes = VB6Methods.Format6("01/" & VB6Methods.Format6(iMes, "0#", 0, 0) & "/" & iAno, "dd/mm/yyyy", 0, 0)
                vsDataFimMes = VB6Methods.Format6(oLib.CR_fUltimoDiaMes(iMes, iAno) & "/" & VB6Methods.Format6(iMes, "0#", 0, 0) & "/" & iAno, "dd/mm/yyyy", 0, 0)
            End If

            'limpa lista
            lstLista.Clear()

            ' Lists each distinct date, time and branch for the company, the competency and the
            ' current eSocial environment in gTipoAmbAtualeSocial, newest first.
            src = "SELECT distinct DataGeracao, HoraGeracao, NroFilial"
            src = src & " FROM ESO_S1280_INFO_COMPL_PERIODIC"
            src = src & " WHERE CodEmpresa = '" & Replace(HSIS.CodEmpresa, "'", "''") & "'"

            If CShort(VB.Right(txeCompet.ClipText, 2)) <> 13 Then
                ' The last day's year and month give back the same yyyymm that was typed.
                src = src & " AND Competencia = " & VB.Year(CDate(vsDataFimMes)) & VB6Methods.Format6(VB.Month(CDate(vsDataFimMes)), "0#", 0, 0)
            Else
                src = src & " AND Competencia = " & VB.Left(txeCompet.ClipText, 4) & 13
            End If

            src = src & " AND tpAmb = " & gTipoAmbAtualeSocial

            src = src & " ORDER BY DataGeracao DESC, HoraGeracao DESC"
            Dim rs As ADODB.Recordset = HSIS.BDConexao.Execute(src)
            If Not rs.EOF Then
                'carrega a lista 
                viCont = 0
                Do While Not rs.EOF
                    ' The entry format is read back by position elsewhere: date, time, then the
                    ' branch padded to four digits. The entry is added before the date test, so
                    ' the first generation dated before the competency's first day is still
                    ' listed. The loop then stops and older ones are skipped.
                    lstLista.AddItem(rs.Fields("DataGeracao").Value & " - " & rs.Fields("HoraGeracao").Value & " - " & VB6Methods.Format6(rs.Fields("NroFilial").Value, "000#", 0, 0), -1)
                    '-----------------------------------------------------------------------
                    ' Não Mostra Gerações Anteriores Ao Dia Selecionado
                    If VB6VariantMethods.DateDiff6("d", rs.Fields("DataGeracao").Value, vsDataIniMes, FirstDayOfWeek.Sunday, FirstWeekOfYear.Jan1) > 0 Then
                        'sair do loop
                        Exit Do

                    Else
                        rs.MoveNext()
                        viCont = viCont + 1
                        'continua rodando o loop para pegar todos cabeçalhos e linhas
                    End If
                Loop
            End If
        End If

        '-----------------------------------------------------

Final:
        Me.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault

        Exit Sub

TrataErro:
        X = oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "CarregaListaAdmissao", 0)

        Resume Final
    End Sub
    'desliga campo no foco e grava na classe
    Private Sub txeCompet_GotFocus() Handles txeCompet.GotFocus

        ' Selects the start of the field, so typing replaces the competency.
        txeCompet.SelStart = 0
        txeCompet.SelLength = 7

    End Sub
    ''' <summary>
    ''' Locks or unlocks txCampo(0) to txCampo(3), the four fields that SALVA writes back.
    ''' </summary>
    Private Sub sBloqueiaCampos(ByRef pTipo As Boolean)
        Dim i As Short
        For i = 0 To 3
            txCampo(i).Locked = pTipo
        Next
    End Sub
    '------------------------------------------------------------
    ' Defini o Tamanho dos Seguintes Campos
    '------------------------------------------------------------
    Public Sub sDefineTamCampo()
        '----------------------------------------------
        txCampo(0).MaxLength = 1 ' Iind Exportação
        txCampo(1).MaxLength = 1 ' Exportado
        '----------------------------------------------
        txCampo(2).MaxLength = 1
        '----------------------------------------------
        txCampo(3).MaxLength = 36 ' Nro.Recibo
        '------------------------------------------------
    End Sub
    Private Sub sLimpaCampos()
        Dim i As Short
        For i = 0 To 3
            txCampo(i).Text = ""
        Next
    End Sub
    ''' <summary>
    ''' Rebuilds an empty grid of 30 columns. The row count fills the control's height at 230 units
    ''' per row, leaving blank rows whose column 1 is empty. Columns 0, 10, 18, 25 and 26 start with
    ''' width 0. Column 0 holds the exclusion checkmark and is widened by cmdExcluiEvento_Click.
    ''' </summary>
    Public Sub sMontaGrid()

        With GridHeader
            .Clear()
            .Rows = Me.GridHeader.Height / 230 'ajusta alturas das linhas
            .Row = 0
            .Cols = 30

            .Col = 0
            .ColWidth(0) = 0
            .FixedAlignment(0) = 4
            .ColAlignment(0) = 2
            .Text = ""
            ' MergeCol is on for columns 0 to 23 and off from 24 onward.
            .MergeCol(0) = True

            .Col = 1
            .ColWidth(1) = 1000
            .FixedAlignment(1) = 4
            .ColAlignment(1) = 4
            .Text = "Data"
            .MergeCol(1) = True

            .Col = 2
            .ColWidth(2) = 1000
            .FixedAlignment(2) = 4
            .ColAlignment(2) = 4
            .Text = "Hora"
            .MergeCol(2) = True

            .Col = 3
            .ColWidth(3) = 1000
            .FixedAlignment(3) = 4
            .ColAlignment(3) = 4
            .Text = "Cód.Emp."
            .MergeCol(3) = True

            .Col = 4
            .ColWidth(4) = 1200
            .FixedAlignment(4) = 4
            .ColAlignment(4) = 4
            .Text = "Competência"
            .MergeCol(4) = True

            .Col = 5
            .ColWidth(5) = 1000
            .FixedAlignment(5) = 4
            .ColAlignment(5) = 4
            .Text = "Nro.Filial"
            .MergeCol(5) = True

            .Col = 6
            .ColWidth(6) = 4000
            .FixedAlignment(6) = 4
            .ColAlignment(6) = 1
            .Text = "Nome Filial"
            .MergeCol(6) = True

            .Col = 7
            .ColWidth(7) = 800
            .FixedAlignment(7) = 4
            .ColAlignment(7) = 4
            .Text = "Selec."
            .MergeCol(7) = True

            .Col = 8
            .ColWidth(8) = 800
            .FixedAlignment(8) = 4
            .ColAlignment(8) = 4
            .Text = "Exportado"
            .MergeCol(8) = True

            .Col = 9
            .ColWidth(9) = 800
            .FixedAlignment(9) = 4
            .ColAlignment(9) = 4
            .Text = "Evento"
            .MergeCol(9) = True

            .Col = 10
            .ColWidth(10) = 0
            .FixedAlignment(10) = 4
            .ColAlignment(10) = 1
            .Text = ""
            .MergeCol(10) = True


            .Col = 11
            .ColWidth(11) = 3500
            .FixedAlignment(11) = 4
            .ColAlignment(11) = 4
            .Text = "Id.Evento"
            .MergeCol(11) = True

            .Col = 12
            .ColWidth(12) = 1600
            .FixedAlignment(12) = 4
            .ColAlignment(12) = 4
            .Text = "Ind.Apuração"
            .MergeCol(12) = True

            .Col = 13
            .ColWidth(13) = 1500
            .FixedAlignment(13) = 4
            .ColAlignment(13) = 4
            .Text = "Período Apuração"
            .MergeCol(13) = True

            .Col = 14
            .ColWidth(14) = 1500
            .FixedAlignment(14) = 4
            .ColAlignment(14) = 4
            .Text = "Retificação"
            .MergeCol(14) = True

            '-----------------------------
            ' Não atualizar
            .Col = 15
            .ColWidth(15) = 4000
            .FixedAlignment(15) = 4
            .ColAlignment(15) = 4
            .Text = "Nro.Recibo"
            .MergeCol(15) = True

            '-----------------------------
            ' Não Atualizar
            .Col = 16
            .ColWidth(16) = 1200
            .FixedAlignment(16) = 4
            .ColAlignment(16) = 4
            .Text = "Id.Ambiente"
            .MergeCol(16) = True

            .Col = 17
            .ColWidth(17) = 1200
            .FixedAlignment(17) = 4
            .ColAlignment(17) = 4
            .Text = "Proc.Emissão"
            .MergeCol(17) = True

            .Col = 18
            .ColWidth(18) = 0
            .FixedAlignment(18) = 4
            .ColAlignment(18) = 1
            .Text = ""
            .MergeCol(18) = True


            .Col = 19
            .ColWidth(19) = 1800
            .FixedAlignment(19) = 4
            .ColAlignment(19) = 4
            .Text = "Versão Proc.Emissão"
            .MergeCol(19) = True

            .Col = 20
            .ColWidth(20) = 1200
            .FixedAlignment(20) = 4
            .ColAlignment(20) = 4
            .Text = "Tp.Inscr."
            .MergeCol(20) = True


            .Col = 21
            .ColWidth(21) = 1600
            .FixedAlignment(21) = 4
            .ColAlignment(21) = 4
            .Text = "Nr.Inscrição"
            .MergeCol(21) = True


            '------------------------
            .Col = 22
            .ColWidth(22) = 2200
            .FixedAlignment(22) = 4
            .ColAlignment(22) = 4
            .Text = "Subst.Contrib.Prev.Patr."
            .MergeCol(22) = True

            .Col = 23
            .ColWidth(23) = 2200
            .FixedAlignment(23) = 4
            .ColAlignment(23) = 7
            .Text = "Perc.Redução Contrib."
            .MergeCol(23) = True

            .Col = 24
            .ColWidth(24) = 2200
            .FixedAlignment(24) = 4
            .ColAlignment(24) = 4
            .Text = "CNPJ Oper.Port."
            .MergeCol(24) = False

            .Col = 25
            .ColWidth(25) = 0
            .FixedAlignment(25) = 4
            .ColAlignment(25) = 4
            .Text = ""
            .MergeCol(25) = False

            '----------------
            .Col = 26
            .ColWidth(26) = 0
            .FixedAlignment(26) = 4
            .ColAlignment(26) = 7
            .Text = ""
            .MergeCol(26) = False

            '----------------
            .Col = 27
            .ColWidth(27) = 2200
            .FixedAlignment(27) = 4
            .ColAlignment(27) = 7
            .Text = "Fator utiliz. cálculo Mês"
            .MergeCol(27) = False

            '----------------
            .Col = 28
            .ColWidth(28) = 2200
            .FixedAlignment(28) = 4
            .ColAlignment(28) = 7
            .Text = "Fator utiliz. cálculo 13º"
            .MergeCol(28) = False

            '----------------
            .Col = 29
            .ColWidth(29) = 4000
            .FixedAlignment(29) = 4
            .ColAlignment(29) = 4
            .Text = "Nro. Recibo Retorno"
            .MergeCol(29) = False

        End With
    End Sub

    Private Sub Form_Unload(ByRef Cancel As Short) Handles MyBase.Unload
        ' Clearing the id stops Form_Activate from reselecting a generation when the form is shown
        ' again, and oEmp is released.
        midEvento = ""
        oEmp = Nothing
    End Sub
End Class
