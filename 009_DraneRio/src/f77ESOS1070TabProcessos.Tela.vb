' Imports VBLibrary.VB6Methods is where the form's code starts: it views, edits, regenerates and
' deletes S-1070 process event records held in oEsoS1070, driven by toolbar buttons, a generation
' list and a grid. Clicking a grid row loads one record through MontaSet into the txCampo and
' txeCampo fields. The toolbar's SALVA and EXCLUI then write or remove that record, log to oAudit
' and refresh the grid through CmdBusca_Click. The shared flag iExclGeracao is set by a list click
' and cleared by edit or grid double-click, and it decides whether EXCLUI removes a whole
' generation or one event.
Imports VBLibrary.VB6Methods
Imports VBLibrary.VB6.ConstantsVB6
Imports VBLibrary.VB6.ConstantsADO
Imports VB = Microsoft.VisualBasic
Imports VBLibrary.VB6SpecialMethods

Partial Class f77ESOS1070TabProcessos
    Inherits VBLibrary.VB6Form

    ''' <summary>
    ''' Dispatches on Button.Key. Any runtime error jumps to TrataErro, which shows it as critical
    ''' and resumes at saifinal so the mouse pointer is always reset.
    ''' </summary>
    Private Sub CRTBAR1_Clicado(ByVal Button As VBLibrary.VB6Button) Handles CRTBAR1.Clicado
        On Error GoTo TrataErro
        ' Holds the receipt note appended to the edit audit entry; it stays empty when the receipt
        ' was not changed.
        Dim lsLog As String = ""

        Select Case Button.Key
            Case "SAI"
                Me.Close()
                Exit Sub

            ' Clearing iExclGeracao here means a later EXCLUI removes only the selected event, not
            ' the whole generation picked in lstLista.
            Case "EDITA"
                'Habilita todos os campos
                sBloqueiaCampos(False)

                'Habilta toolbar
                CRTBAR1.CR_SetBarra("2211100")
                iExclGeracao = False

            ' Uses the same toolbar string as Form_Load, returning the form to its initial state.
            ' Other handlers reach this branch indirectly by calling CR_ClicaBotao with
            ' crToolbarCancela.
            Case "CANCELA"
                'Limpa todos os campos
                sLimpaCampos()

                'Bloqueia todos os campos
                sBloqueiaCampos(True)

                'Habilta toolbar
                CRTBAR1.CR_SetBarra("2222200")

            Case "SALVA"
                ' Without edit privilege the click ends through Exit Sub, so nothing is saved and
                ' saifinal is skipped.
                If Not CR_f76ChecaUsrPriv(Me.lsUsrPrivInd, crPrivEdita, 0) Then Exit Sub
                ' With optAlteracao(1) selected, the texts of txCampo(0) and txCampo(1) go to
                ' fSalvaColetivoEventosTabela as sCompet and sOperacao, and Exit Select skips the
                ' per-record save below.
                If optAlteracao(1).Value Then
                    'Atualizar por periodo de competência
                    Dim sCompet As String = ByVal6(txCampo(0).Text)
                    Dim sOperacao As String = ByVal6(txCampo(1).Text)
                    Call fSalvaColetivoEventosTabela(sCompet, sOperacao)
                    Exit Select
                End If

                ' Copies screen values into oEsoS1070 before choosing between a new event and an
                ' edit. Operacao is not copied, so it still holds the value loaded by
                ' GridHeader_Click and can be compared next.
                With oEsoS1070
                    'Carrega os dados a serem gravados (trata o caso do evento de exclusão)
                    .DataGeracao = txCampo(0).Text
                    .HoraGeracao = txCampo(1).Text
                    .CodEmpresa = txCampo(2).Text
                    .NroFilial = txCampo(3).Text
                    .IndExportacao = txCampo(6).Text
                    .Exportado = txCampo(7).Text
                    .Evento = txCampo(8).Text

                    .tpInscricao = txCampo(10).Text
                    .nrInscricao = txCampo(11).Text

                    .dtIniValidade = txeCampo(0).FormattedText
                    .dtFimValidade = txeCampo(1).FormattedText
                    .dtIniNovaValidadeAlt = txeCampo(2).FormattedText
                    .dtFimNovaValidadeAlt = txeCampo(3).FormattedText
                End With

                ' Picks the branch: if the user changed the operation letter, a new event is
                ' generated; otherwise the loaded record is updated. Example: loaded "I", typed
                ' "A" gives a new event with operation "A".
                If oEsoS1070.Operacao <> txCampo(5).Text Then
                    'Esta geração de evento sobrepôs um evento de inclusão/alteração/exclusão existente
                    oEsoS1070.nroRecibo = ""
                    If MsgBox6(" Você confirma a geração de um evento novo para a operação indicada (" & txCampo(5).Text & ") - Data: " & Format6(Today, "dd/mm/yyyy") & "  Hora: " & Format6(TimeOfDay, "hh:mm:ss"), vbQuestion + vbYesNo + vbDefaultButton2, "Evento Exclusão") = vbYes Then
                        With oEsoS1070
                            ' The generation key becomes today's date and the current time, so the
                            ' new event is keyed apart from the loaded one.
                            .DataGeracao = Format6(Today, "dd/mm/yyyy")
                            .HoraGeracao = Format6(TimeOfDay, "hh:mm:ss")
                            .Operacao = txCampo(5).Text

                            ' Salva(1) runs only when BuscaChave reports no record with the new
                            ' key; idEvento is first fetched from inscription type, number and the
                            ' numeric event code.
                            If Not .BuscaChave Then
                                .idEvento = oModObj.CR_f77GetIdEvento(.tpInscricao, .nrInscricao, ByVal6(.Evento))
                                .Salva(1)
                            End If
                            ' Only a zero Retorno leads to the audit entry, the grid refresh and
                            ' the return to the cancel state.
                            If .Retorno = 0 Then
                                oAudit.CR_Registra("S1070 Lotações/Inclui/Data-Hora " & .DataGeracao & "-" & .HoraGeracao & " /Empresa " & .CodEmpresa & " /Filial " & .NroFilial & " /Processo " & Left(.IdentProcesso, 1) & "-" & Mid(.IdentProcesso, 2))

                                'Atualiza o grid
                                Call CmdBusca_Click()

                                'Habilita toolbar
                                CRTBAR1.CR_ClicaBotao(CRToolBar80.crEnumTBBotoes.crToolbarCancela)
                            End If
                            ' Runs after a yes answer whether or not the save succeeded, so the
                            ' generation list can show the new date-hour.
                            Call sCarregaLista()

                        End With
                    End If
                Else
                    'Altera o processo
                    With oEsoS1070
                        ' Edit path: the key comes from the fields and the operation from
                        ' txCampo(5), which equals the loaded one here.
                        .DataGeracao = txCampo(0).Text
                        .HoraGeracao = txCampo(1).Text
                        .Operacao = txCampo(5).Text

                        ' Logs only a changed receipt. Example: loaded "" and typed "123" gives "
                        ' *Recibo Retorno Informado: 123".
                        If .nroRecibo <> txCampo(16).Text Then lsLog = " *Recibo Retorno Informado: " & txCampo(16).Text Else lsLog = ""
                        .nroRecibo = txCampo(16).Text

                        ' The result of BuscaChave is not tested; Salva(2) runs in every case.
                        .BuscaChave()
                        .Salva(2)

                        If .Retorno = 0 Then
                            ' The process is written as its first character, a hyphen, then the
                            ' rest, so "1ABC" appears as "1-ABC".
                            oAudit.CR_Registra("S1070 Lotações/Edita/Data-Hora " & .DataGeracao & "-" & .HoraGeracao & " /Empresa " & .CodEmpresa & " /Filial " & .NroFilial & " /Processo " & Left(.IdentProcesso, 1) & "-" & Mid(.IdentProcesso, 2) & lsLog)

                            'Atualiza o grid
                            Call CmdBusca_Click()

                            'Habilita toolbar
                            CRTBAR1.CR_ClicaBotao(CRToolBar80.crEnumTBBotoes.crToolbarCancela)
                        End If
                    End With
                End If

            Case "EXCLUI"
                ' Deleting needs the delete privilege, checked before any confirmation is shown.
                If Not CR_f76ChecaUsrPriv(Me.lsUsrPrivInd, crPrivExclui, 0) Then Exit Sub

                ' The generation prompt takes the date from the first 10 characters of the
                ' selected list item and the time from characters 14 to 21, so list items must
                ' keep that layout.
                If iExclGeracao Then
                    If MsgBox6(" Você confirma a exclusão de toda geração Data: " & Left(lstLista.Text, 10) & "  Hora: " & Mid(lstLista.Text, 14, 8), vbQuestion + vbYesNo + vbDefaultButton2, "Exclusão") <> vbYes Then GoTo saifinal
                ElseIf oErr.CR_Msg(cr_msgERRO, 292, "Exclusão") <> vbYes Then
                    GoTo saifinal
                End If

                ' The hourglass stays until saifinal restores the normal pointer.
                Me.MousePointer = vbHourglass

                With oEsoS1070
                    If iExclGeracao Then
                        'Remove todos os eventos gerados na data-hora do evento selecionado
                        .DataGeracao = Left(lstLista.Text, 10)
                        .HoraGeracao = Mid(lstLista.Text, 14, 8)
                        .CodEmpresa = HSIS.CodEmpresa
                        .NroFilial = 0
                        .IdentProcesso = "0"
                        .idChvProcesso = "0"
                    Else
                        'Remove somente o evento selecionado
                        .DataGeracao = txCampo(0).Text
                        .HoraGeracao = txCampo(1).Text
                        .CodEmpresa = txCampo(2).Text
                        .NroFilial = txCampo(3).Text
                        ' The process comes from column 35 of the selected grid row, so the
                        ' selection must still be the row that filled the fields.
                        .IdentProcesso = GridHeader.TextMatrix(GridHeader.RowSel, 35)
                        .idChvProcesso = "0"
                    End If

                    ' On success the form returns to the cancel state, clears the fields and
                    ' rebuilds the grid; on failure none of this happens.
                    Call .Exclui()
                    If .Retorno = 0 Then
                        oAudit.CR_Registra("S1070 Processos/Exclui/Data-Hora " & .DataGeracao & "-" & .HoraGeracao & " /Empresa " & .CodEmpresa & " /Filial " & .NroFilial & " /Processo " & Left(.IdentProcesso, 1) & "-" & Mid(.IdentProcesso, 2))

                        'Habilita toolbar
                        CRTBAR1.CR_ClicaBotao(CRToolBar80.crEnumTBBotoes.crToolbarCancela)

                        sLimpaCampos()
                        sMontaGrid()
                    End If
                End With

                ' These refreshes run even when Exclui returned non-zero. After a generation
                ' delete the list is reloaded and the flag reset, so the next delete defaults to a
                ' single event.
                If iExclGeracao Then
                    'Carrega a lista de geração toda vez que inclui/altera um evento
                    sCarregaLista()
                    iExclGeracao = False

                    sMontaGrid()
                Else
                    'Faz o pós-consulta
                    Call CmdBusca_Click()
                End If

        End Select
' Shared exit for the confirmation refusals, the normal end of the Select and the error handler.
saifinal:
        Me.MousePointer = vbNormal
        Exit Sub

TrataErro:
        ' Resume saifinal clears the error state and still resets the mouse pointer.
        X = oErr.CR_ExibeErros(Err.Number, Err.Description, crErroCritico, "Operação")
        Resume saifinal

    End Sub

    ''' <summary>
    ''' Wires every data object to the HSIS connection, lays out the grid and fills the
    ''' decision-type table before any other handler of the form can use them.
    ''' </summary>
    Private Sub Form_Load() Handles MyBase.Load
        Me.Icon = FMDI.Icon
        Me.Top = 45
        Me.Left = 45

        ' The privilege indicator set here is what both privilege checks in CRTBAR1_Clicado test.
        Me.lsUsrPrivInd = P_Priv.Processo

        'Toolbar principal
        CRTBAR1.CR_MostraTitulo(HSIS.MostraTituloTBar)

        'Banco de dados/Conexão
        CRTBAR1.CR_SetBarra("2222200")

        'Inicia objetos
        With oEsoS1070
            ' Each data object gets the same connection and database class from HSIS, just under
            ' different property names.
            .BDConexao = HSIS.BDConexao
            .BDClasse = HSIS.BDClasse
        End With

        'Gerenciador de empresas
        With oEmp
            .CR_BDClasse = HSIS.BDClasse
            .CR_BDConexao = HSIS.BDConexao
            .CR_TempPath = HSIS.DiretorioTemp
        End With

        'Dados complementares da Filial
        With oFilial
            .BDConexao = HSIS.BDConexao
            .BDClasse = HSIS.BDClasse
        End With

        With oParFil
            .BD = HSIS.BDConexao
            .TipoBanco = HSIS.BDClasse
        End With

        With oProcESoc
            .BD = HSIS.BDConexao
            .TipoBanco = HSIS.BDClasse
        End With

        With GridHeader
            ' Row count follows the grid height at 230 per row; for example a height of 4600 gives
            ' 20 rows.
            .Rows = Me.GridHeader.Height / 230
            .Cols = 36

            .ColWidth(0) = 1000
            .ColWidth(1) = 1000
            .ColWidth(2) = 1000
            .ColWidth(3) = 1000
            .ColWidth(4) = 2500
            .ColWidth(5) = 900
            .ColWidth(6) = 900
            .ColWidth(7) = 900
            .ColWidth(8) = 900
            ' Zero widths hide columns 9, 13, 34 and 35. Column 35 holds IdentProcesso, read by
            ' GridHeader_Click and by the single delete.
            .ColWidth(9) = 0
            .ColWidth(10) = 3500
            .ColWidth(11) = 1000
            .ColWidth(12) = 1200
            .ColWidth(13) = 0
            .ColWidth(14) = 1800
            .ColWidth(15) = 1100
            .ColWidth(16) = 1800
            .ColWidth(17) = 1400
            .ColWidth(18) = 1400
            .ColWidth(19) = 1500
            .ColWidth(20) = 2200
            .ColWidth(21) = 3500
            .ColWidth(22) = 1500
            .ColWidth(23) = 1600
            .ColWidth(24) = 1200
            .ColWidth(25) = 1400
            .ColWidth(26) = 1000
            .ColWidth(27) = 2000
            .ColWidth(28) = 2000
            .ColWidth(29) = 4500
            .ColWidth(30) = 8000
            .ColWidth(31) = 4000
            .ColWidth(32) = 1400
            .ColWidth(33) = 1400
            .ColWidth(34) = 0
            .ColWidth(35) = 0

            .FixedAlignment(0) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter
            .FixedAlignment(1) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter
            .FixedAlignment(2) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter
            .FixedAlignment(3) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter
            .FixedAlignment(4) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter
            .FixedAlignment(5) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter
            .FixedAlignment(6) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter
            .FixedAlignment(7) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter
            .FixedAlignment(8) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter
            .FixedAlignment(9) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter
            .FixedAlignment(10) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter
            .FixedAlignment(11) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter
            .FixedAlignment(12) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter
            .FixedAlignment(13) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignRightCenter
            .FixedAlignment(14) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter
            .FixedAlignment(15) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter
            .FixedAlignment(16) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter
            .FixedAlignment(17) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter
            .FixedAlignment(18) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter
            .FixedAlignment(19) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter
            .FixedAlignment(20) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter
            .FixedAlignment(21) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter
            .FixedAlignment(22) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter
            .FixedAlignment(23) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter
            .FixedAlignment(24) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter
            .FixedAlignment(25) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter
            .FixedAlignment(26) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter
            .FixedAlignment(27) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter
            .FixedAlignment(28) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter
            .FixedAlignment(29) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter
            .FixedAlignment(30) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter
            .FixedAlignment(31) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter
            .FixedAlignment(32) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter
            .FixedAlignment(33) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter
            .FixedAlignment(34) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter
            .FixedAlignment(35) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter

        End With

        ' ReDim to 16 gives indices 0 to 16; only 1 to 16 are filled, and the lookup loop in
        ' GridHeader_Click starts at 1.
        ReDim vtESTipoDecisao(16)
        ' Entry 1 pairs code 0 with an empty description; the codes that follow are not
        ' contiguous, jumping from 5 to 8 and from 14 to 90.
        vtESTipoDecisao(1).CodTipo = 0
        vtESTipoDecisao(1).DenTipo = ""

        vtESTipoDecisao(2).CodTipo = 1
        vtESTipoDecisao(2).DenTipo = "01 - Liminar em Mandado de Segurança"

        vtESTipoDecisao(3).CodTipo = 2
        vtESTipoDecisao(3).DenTipo = "02 - Depósito Judicial no montante integral;"

        vtESTipoDecisao(4).CodTipo = 3
        vtESTipoDecisao(4).DenTipo = "03 - Antecipação de Tutela"

        vtESTipoDecisao(5).CodTipo = 4
        vtESTipoDecisao(5).DenTipo = "04 - Liminar em Medida Cautelar"

        vtESTipoDecisao(6).CodTipo = 5
        vtESTipoDecisao(6).DenTipo = "05 - Depósito Administrativo no Montante Integral"

        vtESTipoDecisao(7).CodTipo = 8
        vtESTipoDecisao(7).DenTipo = "08 - Sentença em Mandado de Segurança Favorável ao Contribuinte"

        vtESTipoDecisao(8).CodTipo = 9
        vtESTipoDecisao(8).DenTipo = "09 - Sentença em Ação Ordinária Favorável ao Contribuinte e Confirmada pelo TRF"

        vtESTipoDecisao(9).CodTipo = 10
        vtESTipoDecisao(9).DenTipo = "10 - Acórdão do TRF Favorável ao Contribuinte"

        vtESTipoDecisao(10).CodTipo = 11
        vtESTipoDecisao(10).DenTipo = "11 - Acórdão do STJ em Recurso Especial Favorável ao Contribuinte"

        vtESTipoDecisao(11).CodTipo = 12
        vtESTipoDecisao(11).DenTipo = "12 - Acórdão do STF em Recurso Extraordinário Favorável ao Contribuinte"

        vtESTipoDecisao(12).CodTipo = 13
        vtESTipoDecisao(12).DenTipo = "13 - Sentença 1ª instância não transitada em julgado com efeito suspensivo"

        vtESTipoDecisao(13).CodTipo = 14
        vtESTipoDecisao(13).DenTipo = "14 - Contestação Administrativa FAP"

        vtESTipoDecisao(14).CodTipo = 90
        vtESTipoDecisao(14).DenTipo = "90 - Decisão Definitiva a favor do contribuinte (Transitada em Julgado)"

        vtESTipoDecisao(15).CodTipo = 91
        vtESTipoDecisao(15).DenTipo = "91 - Solução de Consulta Interna da RFB"

        vtESTipoDecisao(16).CodTipo = 92
        vtESTipoDecisao(16).DenTipo = "92 - Sem suspensão da exigibilidade"

        ' The grid is built, fields locked and lengths set before the competence value is filled
        ' in.
        Call sMontaGrid()

        'Bloqueia todos os campos
        Call sBloqueiaCampos(True)

        'Define o tamanho dos campos do cadastro
        Call sDefineTamCampo()

        ' Builds the year followed by a two-digit month; month 3 is written as "03" after the
        ' year.
        txeCompet.Text = Year(Today) & Format6(Month(Today), "0#")

    End Sub

    ''' <summary>
    ''' Loads the clicked row's record into the fields and switches the toolbar to the state used
    ''' for a selected record.
    ''' </summary>
    Private Sub GridHeader_Click() Handles GridHeader.Click
        On Error GoTo TrataErro
        Dim loTD_ESTipoDecisao As TD_ESTipoDecisao

        Dim liDsc As String = ""
        Dim lsDsc As String = ""

        Dim i As Short

        ' An empty column 0 marks a blank row; the form goes back to the cancel state instead of
        ' loading anything.
        If GridHeader.TextMatrix(GridHeader.RowSel, 0) = "" Then
            GridHeader.Col = 0
            CRTBAR1.CR_ClicaBotao(CRToolBar80.crEnumTBBotoes.crToolbarCancela)
            Exit Sub
        End If

        ' The key is read from grid columns 0, 1, 2, 3, 35 and 5. MontaSet with TotalSet false
        ' fills the object; a non-zero Retorno leaves the previous field contents on screen.
        With oEsoS1070
            .DataGeracao = GridHeader.TextMatrix(GridHeader.RowSel, 0)
            .HoraGeracao = GridHeader.TextMatrix(GridHeader.RowSel, 1)
            .CodEmpresa = GridHeader.TextMatrix(GridHeader.RowSel, 2)
            .NroFilial = GridHeader.TextMatrix(GridHeader.RowSel, 3)
            .IdentProcesso = GridHeader.TextMatrix(GridHeader.RowSel, 35)
            .Operacao = GridHeader.TextMatrix(GridHeader.RowSel, 5)

            .idChvProcesso = "0"
            .TotalSet = False
            .MontaSet()
            If .Retorno <> 0 Then
                Exit Sub
            End If

            liDsc = ""
            lsDsc = ""
            txCampo(0).Text = .DataGeracao
            txCampo(1).Text = .HoraGeracao
            txCampo(2).Text = .CodEmpresa
            txCampo(3).Text = .NroFilial
            ' The branch name is looked up through oModObj, not read from the grid.
            txCampo(4).Text = oModObj.CR_f77GetNomeFilial(.CodEmpresa, .NroFilial)
            txCampo(5).Text = .Operacao
            txCampo(6).Text = .IndExportacao
            txCampo(7).Text = .Exportado
            txCampo(8).Text = .Evento

            ' Only type 1 shows "1-CNPJ"; any other value shows "2-CPF".
            If .tpInscricao = 1 Then
                txCampo(9).Text = "1-CNPJ"
            Else
                txCampo(9).Text = "2-CPF"
            End If
            txCampo(10).Text = .tpInscricao
            txCampo(11).Text = .nrInscricao
            ' Process types "1" to "4" map to descriptions; any other value leaves txCampo(12)
            ' empty.
            If .tpProcesso = "1" Then
                liDsc = "Administrativo"
            ElseIf .tpProcesso = "2" Then
                liDsc = "Judicial"
            ElseIf .tpProcesso = "3" Then
                liDsc = "N.Benefício"
            ElseIf .tpProcesso = "4" Then
                liDsc = "FAP"
            End If

            txCampo(12).Text = liDsc
            txCampo(13).Text = .nrProcesso

            ' Only indDeposito equal to 1 shows "Sim"; every other value shows "Não".
            lsDsc = If(.indDeposito = 1, "Sim", "Não")

            txCampo(14).Text = lsDsc
            txCampo(15).Text = .ufVara

            With .indAuditoria
            End With

            ' Scans the decision-type table for the first entry whose CodTipo equals indSusp and
            ' stops there.
            For i = 1 To UBound(vtESTipoDecisao)
                If .indSusp = vtESTipoDecisao(i).CodTipo Then
                    loTD_ESTipoDecisao = vtESTipoDecisao(i)
                    Exit For
                End If
            Next i

            txeCampo(0).Text = .dtIniValidade
            txeCampo(1).Text = .dtFimValidade
            txeCampo(2).Text = .dtIniNovaValidadeAlt
            txeCampo(3).Text = .dtFimNovaValidadeAlt

            ' SALVA compares this field against the loaded nroRecibo to decide whether lsLog
            ' records a receipt change.
            txCampo(16).Text = .nroRecibo

            'Habilita toolbar
            CRTBAR1.CR_SetBarra("2122200")
        End With
SaiFinal:
        Me.MousePointer = vbNormal
        Exit Sub

TrataErro:
        X = oErr.CR_ExibeErros(Err.Number, Err.Description, crErroCritico, "GridHeader_Click")
        Resume SaiFinal
        Resume

    End Sub

    ''' <summary>
    ''' Opens the communication summary for the current row and puts the form into edit mode, the
    ''' same way EDITA does.
    ''' </summary>
    Private Sub GridHeader_DblClick() Handles GridHeader.DblClick

        With GridHeader
            .Col = 0
            ' Column 0 of the current row is tested for blank before anything else; a blank row
            ' cancels.
            If Trim(.Text) = "" Then
                CRTBAR1.CR_ClicaBotao(CRToolBar80.crEnumTBBotoes.crToolbarCancela)
                Exit Sub
            End If

            ' Column 10 supplies the event id passed to the summary form; Col is reset to 0 before
            ' showing it.
            .Col = 10
            f77ESOPainelComunicacaoResumo.CR_IdEvento = Trim(.Text)
            .Col = 0
            f77ESOPainelComunicacaoResumo.Show(0)
        End With

        'Habilita todos os campos
        Call sBloqueiaCampos(False)

        'Habilta toolbar
        CRTBAR1.CR_SetBarra("2211100")
        iExclGeracao = False

    End Sub

    ''' <summary>
    ''' Selecting a generation clears the fields, disables export and, when the list has items, runs
    ''' the search and sets iExclGeracao so EXCLUI removes the whole generation.
    ''' </summary>
    Private Sub lstLista_Click() Handles lstLista.Click

        'Limpa todos os campos
        Call sLimpaCampos()
        cmdExportacao.Enabled = False

        If lstLista.ListCount > 0 Then
            'Aciona o Pós consulta
            CmdBusca_Click()

            'Habilita toolbar
            CRTBAR1.CR_SetBarra("2212200")

            iExclGeracao = True
        End If

    End Sub

    ''' <summary>
    ''' Reloads the generation list on every change of the competence value.
    ''' </summary>
    Private Sub txeCompet_Change() Handles txeCompet.Change
        'Carrega a lista de geração toda vez que inclui/altera um evento
        Call sCarregaLista()

    End Sub

    ''' <summary>
    ''' Selects the first 7 characters on focus so typing replaces the competence value.
    ''' </summary>
    Private Sub txeCompet_GotFocus() Handles txeCompet.GotFocus
        txeCompet.SelStart = 0
        txeCompet.SelLength = 7
    End Sub

    ''' <summary>
    ''' True locks txCampo 0 to 15 and disables the four date fields; False reverses both. In either
    ''' case fields 0 to 4 and 8 end up locked, because they are locked again after the loop.
    ''' txCampo(16) is outside the loop, so its Locked state is not changed here.
    ''' </summary>
    Private Sub sBloqueiaCampos(ByRef pTipo As Boolean)
        With txCampo
            Dim i As Short

            'Invalida as textboxes
            For i = 0 To 15
                .Item(i).Locked = pTipo
            Next i

            'Invalida os campos data
            With txeCampo
                For i = 0 To 3
                    .Item(i).Enabled = Not pTipo
                Next i
            End With

            .Item(0).Locked = True
            .Item(1).Locked = True
            .Item(2).Locked = True
            .Item(3).Locked = True
            .Item(4).Locked = True
            .Item(8).Locked = True

        End With
    End Sub

    ''' <summary>
    ''' Sets single-character limits for fields 5 to 7, 14 for the inscription number and 40 for the
    ''' receipt; a MaxLength of 0 means no limit.
    ''' </summary>
    Public Sub sDefineTamCampo()
        txCampo(5).MaxLength = 1
        txCampo(6).MaxLength = 1
        txCampo(7).MaxLength = 1

        txCampo(11).MaxLength = 14
        txCampo(12).MaxLength = 0
        txCampo(13).MaxLength = 0
        txCampo(14).MaxLength = 0
        txCampo(15).MaxLength = 0
        txCampo(16).MaxLength = 40
    End Sub

End Class
