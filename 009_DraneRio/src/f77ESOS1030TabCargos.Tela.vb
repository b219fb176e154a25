' A maintenance screen for oEsoS1030 records: it lists them in a grid, loads a selected row into
' the txCampo and txeCampo fields, and saves, deletes or regenerates them from toolbar clicks.
' Form_Load passes the HSIS connection settings to the data objects, sizes the grid and sets
' txeCompet, and that change reloads the list through sCarregaLista. Clicking a list entry sets
' iExclGeracao, so the next delete removes that whole generation. Clicking a grid row clears the
' flag, so the next delete removes one record. The txCampo indexes written in GridHeader_Click are
' the same ones read back by the SALVA and EXCLUI branches, so both sides must change together.
Imports System.Runtime.InteropServices
Imports ADODB
Imports VBLibrary
Imports CRToolBar80
Imports CRCadPes80
Imports CRLgnMgr80

Partial Friend Class f77ESOS1030TabCargos
	Inherits VB6Form
	
    ''' <summary>
    ''' Routes each toolbar button by its Key. Any runtime error jumps to Bot_Err, which shows the
    ''' error and resumes at TrataFimOperacao so the hourglass pointer is always reset.
    ''' </summary>
    Private Sub CRTBAR1_Clicado(ByVal Button As VB6Button) Handles CRTBAR1.Clicado
        On Error GoTo Bot_Err
        Dim lsMensagem As String = ""
        Select Case Button.Key
            Case "SAI"
                Me.Close()
                Exit Sub
            Case "EDITA"
                ' Unlocks the editable fields and switches the toolbar to its edit layout.
                ' Clearing iExclGeracao means a later delete acts on the single record shown, not
                ' a whole generation.
                sBloqueiaCampos(False)
                CRTBAR1.CR_SetBarra("2211100")
                iExclGeracao = False
            Case "CANCELA"
                ' Clears every field before locking them so no half-edited values remain for the
                ' next save.
                sLimpaCampos()
                sBloqueiaCampos(True)
                CRTBAR1.CR_SetBarra("2222200")

            Case "SALVA"
                ' Leaves silently if the user lacks the edit/include privilege, before any field
                ' is read.
                If Not CR_f76ChecaUsrPriv(lsUsrPrivInd, CRSegMgr80.crEnumPrivilegios.DadosEditarIncluir, 0) Then Exit Sub

                ' The second option button selects a collective save that works only from the
                ' generation date and time in txCampo(0) and txCampo(1), bypassing the
                ' single-record path below.
                If optAlteracao(1).Value = True Then
                    Call fSalvaColetivoEventosTabela(VB6SpecialMethods.ByVal6(txCampo(0).Text), VB6SpecialMethods.ByVal6(txCampo(1).Text))
                Else
                    With oEsoS1030
                        .CodEmpresa = txCampo(2).Text
                        ' CShort raises an error on an empty or non-numeric filial, which lands in
                        ' Bot_Err before anything is saved.
                        .NroFilial = CShort(txCampo(3).Text)
                        .CodCargo = txCampo(12).Text
                        .IndExportacao = txCampo(6).Text
                        .Exportado = txCampo(7).Text
                        .Evento = txCampo(8).Text
                        .DataGeracao = txCampo(0).Text
                        .HoraGeracao = txCampo(1).Text
                        .tpInscricao = CShort(txCampo(10).Text)
                        .nrInscricao = txCampo(11).Text

                        .dtIniValidade = txeCampo(0).FormattedText
                        .dtFimValidade = txeCampo(1).FormattedText
                        .dtIniNovaValidadeAlt = txeCampo(2).FormattedText
                        .dtFimNovaValidadeAlt = txeCampo(3).FormattedText

                        ' .Operacao still holds the value loaded by GridHeader_Click, so a
                        ' different value typed in txCampo(5) is treated as a request for a new
                        ' generation rather than an edit.
                        If .Operacao <> txCampo(5).Text Then
                            'Se foi mudado o tipo de operação - nova geração - limpa a planilha que estava antes no objeto 
                            '  ao salvar será gravado no banco uma nova linha com os dados para regeração da planilha e envio ...
                            .nroRecibo = ""
                            ' The regeneration runs only on Yes, and No is the default button.
                            ' Declining leaves the object with a cleared nroRecibo and nothing
                            ' saved.
                            If VB6Methods.MsgBox6(" Você confirma a geração de um evento novo para a operação indicada (" & txCampo(5).Text & ") - Data: " & VB6Methods.Format6(Today, "dd/mm/yyyy", 0, 0) & "  Hora: " & VB6Methods.Format6(TimeOfDay, "hh:mm:ss", 0, 0), vbQuestion + vbYesNo + vbDefaultButton2, "Evento Exclusão") = vbYes Then
                                ' The new row is keyed by the current date and time, replacing the
                                ' values copied from txCampo(0) and txCampo(1) above.
                                .DataGeracao = VB6Methods.Format6(Today, "dd/mm/yyyy", 0, 0)
                                .HoraGeracao = VB6Methods.Format6(TimeOfDay, "hh:mm:ss", 0, 0)
                                .Operacao = txCampo(5).Text
                                ' A new event id is fetched and Salva(1) is called only when
                                ' BuscaChave finds no existing key. When it does find one, the
                                ' Retorno test below reflects the lookup alone.
                                If Not .BuscaChave Then
                                    .idEvento = oModObj.CR_f77GetIdEvento(.tpInscricao, .nrInscricao, VB6SpecialMethods.ByVal6(.Evento))
                                    .Salva(1)
                                End If
                                ' A Retorno of 0 is treated as success throughout this form. Only
                                ' then is the action audited and the grid refreshed and
                                ' repositioned.
                                If .Retorno = 0 Then
                                    oAudit.CR_Registra("S1030 Cargos/Inclui/Data-Hora " & .DataGeracao & "-" & .HoraGeracao & " /Empresa " & .CodEmpresa & " /Filial " & .NroFilial & " /Cargo " & .CodCargo)
                                    CmdBusca_Click()
                                    Call CRTBAR1.CR_ClicaBotao(crEnumTBBotoes.processa_ultimo_registro)
                                End If
                                ' The list is reloaded whether or not the save succeeded, so a new
                                ' generation date and time appears in lstLista.
                                sCarregaLista()
                            End If
                        Else
                            ' Editing keeps the original generation date and time so the existing
                            ' row is updated instead of a new one being created.
                            .DataGeracao = txCampo(0).Text
                            .HoraGeracao = txCampo(1).Text
                            .Operacao = txCampo(5).Text
                            'verifica se foi informado o número do recibo ...
                            If .nroRecibo <> txCampo(14).Text Then
                                lsMensagem = " *Recibo Retorno Informado: " & txCampo(14).Text
                            Else
                                lsMensagem = ""
                            End If
                            .nroRecibo = txCampo(14).Text
                            ' The BuscaChave result is not checked here; it runs before Salva(2)
                            ' so the object is positioned on the existing key.
                            .BuscaChave()
                            .Salva(2)
                            If .Retorno = 0 Then
                                oAudit.CR_Registra("S1030 Cargos/Edita/Data-Hora " & .DataGeracao & "-" & .HoraGeracao & " /Empresa " & .CodEmpresa & " /Filial " & .NroFilial & " /Cargo " & .CodCargo & lsMensagem)
                                CmdBusca_Click()
                                Call CRTBAR1.CR_ClicaBotao(crEnumTBBotoes.processa_ultimo_registro)
                            End If
                        End If
                    End With
                End If
            Case "EXCLUI"
                ' Deletion requires its own privilege, separate from the one checked for saving.
                If Not CR_f76ChecaUsrPriv(lsUsrPrivInd, CRSegMgr80.crEnumPrivilegios.DadosExcluir, 0) Then Exit Sub
                'Pede confirmação para excluir - só confirma quando o botão for sim !!!
                If iExclGeracao Then
                    ' The list entry's first 10 characters are taken as the date and the 8
                    ' characters from position 14 as the time. An entry shaped like dd/mm/yyyy,
                    ' three separator characters, then hh:mm:ss splits cleanly.
                    If VB6Methods.MsgBox6(" Você confirma a exclusão de toda geração Data: " & Strings.Left(lstLista.Text, 10) & "  Hora: " & Mid(lstLista.Text, 14, 8), vbQuestion + vbYesNo + vbDefaultButton2, "Exclusão") <> vbYes Then
                        GoTo TrataFimOperacao
                    End If
                Else
                    With oErr
                        ' Proceeds only when CR_Msg returns 6, the value of vbYes. Any other
                        ' answer skips to the pointer reset.
                        If (.CR_Msg(CShort(12), CShort(292), "Exclusão") <> 6) Then
                            GoTo TrataFimOperacao
                        End If
                    End With
                End If

                MousePointer = VBRUN.MousePointerConstants.vbHourglass
                With oEsoS1030
                    ' A generation delete is keyed only by the list's date and time plus the HSIS
                    ' company, with filial and cargo set to zero. A single delete uses the full
                    ' key shown in the fields.
                    If iExclGeracao Then
                        .DataGeracao = Strings.Left(lstLista.Text, 10)
                        .HoraGeracao = Mid(lstLista.Text, 14, 8)

                        .CodEmpresa = HSIS.CodEmpresa
                        .NroFilial = 0
                        .CodCargo = 0
                    Else
                        .DataGeracao = txCampo(0).Text
                        .HoraGeracao = txCampo(1).Text

                        .CodEmpresa = txCampo(2).Text
                        .NroFilial = CShort(txCampo(3).Text)
                        .CodCargo = txCampo(12).Text
                    End If

                    ' Nothing is audited or cleared when Retorno is nonzero, but the list and
                    ' search refresh below still run.
                    .Exclui()
                    If .Retorno = 0 Then
                        oAudit.CR_Registra("S1030 Cargos/Exclui/Data-Hora " & .DataGeracao & "-" & .HoraGeracao & " /Empresa " & .CodEmpresa & " /Filial " & .NroFilial & " /Cargo " & .CodCargo)
                        Call CRTBAR1.CR_ClicaBotao(crEnumTBBotoes.processa_ultimo_registro)
                        sLimpaCampos()
                        sMontaGrid()
                    End If
                End With
                'Se foi uma exclusão de geração reposiciona a lista !!!
                If iExclGeracao Then
                    sCarregaLista()
                    iExclGeracao = False
                    sMontaGrid()
                Else
                    '-Após exclusão posiciona próximo rec e lista a, e posiciona !!! igual a exclusão grid --- 
                    CmdBusca_Click()
                End If
        End Select

TrataFimOperacao:
        ' Both normal completion and error recovery pass through here, restoring the default
        ' pointer set to hourglass during deletion.
        MousePointer = VBRUN.MousePointerConstants.vbDefault
        Exit Sub
Bot_Err:
        ' The error is shown to the user and the event ends without rethrowing. X only receives
        ' the dialog result.
        X = oErr.CR_ExibeErros(Err.Number, Err.Description, vbCritical + vbOKOnly, "Operação", 0)
        Resume TrataFimOperacao
    End Sub

    '-------  tabela
    Private Sub Form_Load() Handles MyBase.Load
        '-----------------------------
        'Inicialização dos parametros 
        Icon = FMDI.Icon
        Top = 45
        Left = 45
        ' The privilege indicator stored here is what both the SALVA and EXCLUI checks test
        ' against.
        lsUsrPrivInd = L_LIB.P_Priv.Cargo

        With CRTBAR1
            .CR_MostraTitulo(HSIS.MostraTituloTBar)
            .CR_SetBarra("2222200")
        End With

        ' Each data object receives the shared connection and database class before any query
        ' runs. oParFil and oCargo take the same values through differently named properties.
        With oEsoS1030
            .BDConexao = HSIS.BDConexao
            .BDClasse = HSIS.BDClasse
        End With

        With oEmp
            .CR_BDClasse = HSIS.BDClasse
            .CR_BDConexao = HSIS.BDConexao
            .CR_TempPath = HSIS.DiretorioTemp
        End With

        'Fim Inicialização dos parametros 
        '-----------------------------
        With oFilial
            .BDConexao = HSIS.BDConexao
            .BDClasse = HSIS.BDClasse
        End With

        With oParFil
            .BD = HSIS.BDConexao
            .TipoBanco = HSIS.BDClasse
        End With

        With oCargo
            .BD = HSIS.BDConexao
            .TipoBanco = HSIS.BDClasse
        End With


        '-----------------------------
        With GridHeader
            ' Row count is the grid height divided by 230, rounded by CInt. A height of 2300 gives
            ' 10 rows, and 2415 gives 10 because CInt rounds 10.5 to the even value.
            .Rows = CInt(GridHeader.Height / 230)
            .Cols = 32

            .ColWidth(0) = 1000   ' Data
            .ColWidth(1) = 1000   ' Hora
            .ColWidth(2) = 1000   ' Empresa
            .ColWidth(3) = 1000   ' Nro.Filial
            .ColWidth(4) = 2500   ' Nome Filial
            .ColWidth(5) = 1000   ' Cod Tab Cargo
            .ColWidth(6) = 2500   ' Desc Tab Cargo
            .ColWidth(7) = 900    ' Operação
            .ColWidth(8) = 800    ' Indicador de Seleção
            .ColWidth(9) = 900    ' Indicador de Exportação
            .ColWidth(10) = 800   ' Codigo de evento
            ' Columns 11 and 31 get zero width, so they are hidden while still holding data.
            .ColWidth(11) = 0     ' Versão do Leiaute
            .ColWidth(12) = 3500  ' Id Evento
            .ColWidth(13) = 1000  ' tpAmb
            .ColWidth(14) = 1200  ' procEmi
            .ColWidth(15) = 1000  ' Id Segmento
            .ColWidth(16) = 1800  ' Versão Processo de Emissão
            .ColWidth(17) = 800   ' Tipo Inscricao
            .ColWidth(18) = 1600  ' Numero da Inscrição
            .ColWidth(19) = 1400  ' Inicio Validade
            .ColWidth(20) = 1200  ' Fim Validade
            .ColWidth(21) = 1200  ' CBO
            .ColWidth(22) = 2500  ' Acumulação de Cargos
            .ColWidth(23) = 4500  ' Contagem Tempo Especial
            .ColWidth(24) = 2500  ' Dedicação Exclusiva
            .ColWidth(25) = 2500  ' Número da Lei
            .ColWidth(26) = 2500  ' Data da Lei
            .ColWidth(27) = 2500  ' Situação Gerada
            .ColWidth(28) = 4000   ' Número Recibo
            .ColWidth(29) = 1400   ' Alt.In.Validade
            .ColWidth(30) = 1400   ' Alt.Fim.Validade
            .ColWidth(31) = 0

            .FixedAlignment(0) = MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter
            .FixedAlignment(1) = MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter
            .FixedAlignment(2) = MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter
            .FixedAlignment(3) = MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter
            .FixedAlignment(4) = MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter
            .FixedAlignment(5) = MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter
            .FixedAlignment(6) = MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter
            .FixedAlignment(7) = MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter
            .FixedAlignment(8) = MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter
            .FixedAlignment(9) = MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter
            .FixedAlignment(10) = MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter
            .FixedAlignment(11) = MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter
            .FixedAlignment(12) = MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter
            .FixedAlignment(13) = MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter
            .FixedAlignment(14) = MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter
            .FixedAlignment(15) = MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter
            .FixedAlignment(16) = MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter
            .FixedAlignment(17) = MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter
            .FixedAlignment(18) = MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter
            .FixedAlignment(19) = MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter
            .FixedAlignment(20) = MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter
            .FixedAlignment(21) = MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter
            .FixedAlignment(22) = MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter
            .FixedAlignment(23) = MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter
            .FixedAlignment(24) = MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter
            .FixedAlignment(25) = MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter
            .FixedAlignment(26) = MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter
            .FixedAlignment(27) = MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter
            .FixedAlignment(28) = MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter
            .FixedAlignment(29) = MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter
            .FixedAlignment(30) = MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter
            .FixedAlignment(31) = MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter

            ' Header titles are written only after the column count is set, because sMontaGrid
            ' addresses columns 0 to 31.
            sMontaGrid()

            sBloqueiaCampos(True)
            sDefineTamCampo()

            ' Sets the competence as the year followed by a two-digit month; month 3 formats as
            ' "03". Assigning the text raises txeCompet_Change, which loads the list.
            txeCompet.Text = CStr(Year(Today)) & VB6Methods.Format6(Month(Today), "0#", 0, 0)
        End With

    End Sub

    ''' <summary>
    ''' Loads the clicked grid row into the form fields by reading the record again through
    ''' MontaSet, not by copying the grid cells.
    ''' </summary>
    Private Sub GridHeader_Click() Handles GridHeader.Click
        On Error GoTo GH_Click_Err

        ' An empty first cell means a blank row below the data. The toolbar's last-record action
        ' runs instead of a lookup.
        If GridHeader.TextMatrix(GridHeader.RowSel, 0) = "" Then
            GridHeader.Col = 0
            CRTBAR1.CR_ClicaBotao(crEnumTBBotoes.processa_ultimo_registro)
            Exit Sub
        End If

        ' Date, hour, company, filial (column 3), cargo (column 5) and operation (column 7) form
        ' the lookup key. Column 4 is skipped because it holds the filial name.
        With oEsoS1030
            .DataGeracao = GridHeader.TextMatrix(GridHeader.RowSel, 0)
            .HoraGeracao = GridHeader.TextMatrix(GridHeader.RowSel, 1)
            .CodEmpresa = GridHeader.TextMatrix(GridHeader.RowSel, 2)
            ' CShort raises an error if the filial cell is not numeric, which is routed to
            ' GH_Click_Err.
            .NroFilial = CShort(GridHeader.TextMatrix(GridHeader.RowSel, 3))
            .CodCargo = GridHeader.TextMatrix(GridHeader.RowSel, 5)
            .Operacao = GridHeader.TextMatrix(GridHeader.RowSel, 7)
            .TotalSet = False
            .MontaSet()

            If .Retorno = 0 Then
                txCampo(0).Text = CStr(.DataGeracao)
                txCampo(1).Text = CStr(.HoraGeracao)
                txCampo(2).Text = CStr(.CodEmpresa)
                txCampo(3).Text = CStr(.NroFilial)
                txCampo(4).Text = oModObj.CR_f77GetNomeFilial(.CodEmpresa, .NroFilial)

                txCampo(5).Text = CStr(.Operacao)
                txCampo(6).Text = CStr(.IndExportacao)
                txCampo(7).Text = CStr(.Exportado)
                txCampo(8).Text = CStr(.Evento)

                ' Pessoa Jurídica
                If .tpInscricao = 1 Then
                    txCampo(9).Text = "1-CNPJ"
                Else
                    txCampo(9).Text = "2-CPF"
                End If
                txCampo(10).Text = CStr(.tpInscricao)
                txCampo(11).Text = CStr(.nrInscricao)

                txCampo(12).Text = .CodCargo
                txCampo(13).Text = .descCargo

                txeCampo(0).Text = .dtIniValidade
                txeCampo(1).Text = .dtFimValidade
                txeCampo(2).Text = .dtIniNovaValidadeAlt
                txeCampo(3).Text = .dtFimNovaValidadeAlt

                txCampo(14).Text = .nroRecibo

                CRTBAR1.CR_SetBarra("2122200")
            Else
                ' On a failed read the fields keep their previous contents and iExclGeracao is
                ' left unchanged.
                Exit Sub
            End If

        End With
        ' A single row is now current, so a following delete acts on this record only.
        iExclGeracao = False
GH_Click_end:
        MousePointer = VBRUN.MousePointerConstants.vbDefault
        Exit Sub
GH_Click_Err:
        X = oErr.CR_ExibeErros(Err.Number, Err.Description, vbCritical + vbOKOnly, "GridHeader_Click", 0)
        Resume GH_Click_end
    End Sub

    ''' <summary>
    ''' Opens the communication summary for the double-clicked row's event id, taken from grid
    ''' column 12, then puts the form in edit mode.
    ''' </summary>
    Private Sub GridHeader_DblClick() Handles GridHeader.DblClick
        With GridHeader
            .Col = 0

            ' With column 0 selected, .Text reads the first cell of the current row. A blank row
            ' triggers the last-record action instead.
            If Trim(.Text) = "" Then
                CRTBAR1.CR_ClicaBotao(crEnumTBBotoes.processa_ultimo_registro)
                Exit Sub
            End If

            .Col = 12
            f77ESOPainelComunicacaoResumo.CR_IdEvento = Trim(.Text)
            ' The column is reset to 0 so later reads of .Text without setting Col see the date
            ' cell again.
            .Col = 0
            ' Show with 0 opens the summary modeless, so the lines below run immediately without
            ' waiting for it to close.
            f77ESOPainelComunicacaoResumo.Show(0, Nothing)
        End With

        sBloqueiaCampos(False)
        CRTBAR1.CR_SetBarra("2211100")
        iExclGeracao = False
    End Sub

    ''' <summary>
    ''' Selecting a list entry clears the fields, runs the search, and arms generation-wide delete
    ''' mode. An empty list only clears the fields and disables export.
    ''' </summary>
    Private Sub lstLista_Click() Handles lstLista.Click
        sLimpaCampos()
        cmdExportacao.Enabled = False
        If lstLista.ListCount > 0 Then
            CmdBusca_Click()
            CRTBAR1.CR_SetBarra("2212200")
            iExclGeracao = True
        End If
    End Sub

    ''' <summary>
    ''' Every change to the competence reloads the list, including the assignment made in Form_Load.
    ''' </summary>
    Private Sub txeCompet_Change() Handles txeCompet.Change
        sCarregaLista()
    End Sub

    Private Sub txeCompet_GotFocus() Handles txeCompet.GotFocus
        ' Selecting the first seven characters lets typing replace the whole competence at once.
        txeCompet.SelStart = 0
        txeCompet.SelLength = 7
    End Sub

    ''' <summary>
    ''' pTipo True locks the form and False unlocks it. The date fields follow it, key and display
    ''' fields stay locked either way, and fields 5, 6, 7 and 9 are left as they are.
    ''' </summary>
    Private Sub sBloqueiaCampos(ByRef pTipo As Boolean)
        Dim liCont As Short
        For liCont = 0 To 3
            txeCampo(liCont).Enabled = Not (pTipo)
        Next

        txCampo(0).Locked = True
        txCampo(1).Locked = True
        txCampo(2).Locked = True
        txCampo(3).Locked = True
        txCampo(4).Locked = True

        txCampo(8).Locked = True
        txCampo(10).Locked = True
        txCampo(11).Locked = True
        txCampo(12).Locked = True
        txCampo(13).Locked = True
        txCampo(14).Locked = True

        ' This assignment overrides the lock set just above, so the receipt field is editable only
        ' in edit mode.
        txCampo(14).Locked = pTipo

    End Sub

    Public Sub sDefineTamCampo()
        ' Chamado no form_load()

        txCampo(5).MaxLength = 1
        txCampo(6).MaxLength = 1
        txCampo(7).MaxLength = 1
        txCampo(10).MaxLength = 1
        txCampo(11).MaxLength = 14
        ' A MaxLength of 0 places no length limit on the cargo code and description.
        txCampo(12).MaxLength = 0
        txCampo(13).MaxLength = 0
        txCampo(14).MaxLength = 40
    End Sub

    Private Sub sLimpaCampos()
        Dim liCont As Short

        ' Covers every txCampo index the form uses, 0 through 14.
        For liCont = 0 To 14
            txCampo(liCont).Text = ""
        Next

        For liCont = 0 To 3
            txeCampo(liCont).Text = ""
        Next

        ' Resetting to the first option makes the next SALVA take the single-record path instead
        ' of the collective one.
        optAlteracao(0).Value = True

    End Sub

    ''' <summary>
    ''' Clear empties every cell, including row 0, so the titles are rewritten each time. Rows is
    ''' reset to the visible capacity computed the same way as in Form_Load.
    ''' </summary>
    Public Sub sMontaGrid()
        With GridHeader
            .Clear()
            .Rows = CInt(GridHeader.Height / 230)

            .Row = 0
            .Col = 0
            .Text = "Data"
            .Col = 1
            .Text = "Hora"
            .Col = 2
            .Text = "Cód.Emp."
            .Col = 3
            .Text = "Nro.Filial"
            .Col = 4
            .Text = "Nome Filial"
            .Col = 5
            .Text = "Cód.Cargo"
            .Col = 6
            .Text = "Descrição Cargo"
            .Col = 7
            .Text = "Operação"
            .Col = 8
            .Text = "Selec."
            .Col = 9
            .Text = "Exportado"
            .Col = 10
            .Text = "Evento"
            .Col = 11
            .Text = "V.Leiaute"
            .Col = 12
            .Text = "Id.Evento"
            .Col = 13
            .Text = "Id.Ambiente"
            .Col = 14
            .Text = "Proc.Emissão"
            .Col = 15
            .Text = "Id.Segmento"
            .Col = 16
            .Text = "Versão Proc.Emissão"
            .Col = 17
            .Text = "Tp.Inscr."
            .Col = 18
            .Text = "Nr.Inscrição"
            .Col = 19
            .Text = "Início Validade"
            .Col = 20
            .Text = "Fim Validade"
            .Col = 21
            .Text = "CBO"
            .Col = 22
            .Text = "Acumulação de Cargos"
            .Col = 23
            .Text = "Contagem Tempo Especial "
            .Col = 24
            .Text = "Dedicação Exclusiva"
            .Col = 25
            .Text = "Número da Lei"
            .Col = 26
            .Text = "Data da Lei"
            .Col = 27
            .Text = "Situação Gerada"
            .Col = 28
            .Text = "Nro Recibo"
            .Col = 29
            .Text = "Alt.In.Validade"
            .Col = 30
            .Text = "Alt.Fim Validade"
            .Col = 31
            ' Column 31 has no title, matching its zero width.
            .Text = ""
        End With
    End Sub

    ''' <summary>
    ''' Cancel is never set, so the form always unloads. midEvento is cleared and the oEmp reference
    ''' is released.
    ''' </summary>
    Private Sub Form_Unload(ByRef Cancel As Short) Handles Me.Unload
        midEvento = ""
        oEmp = Nothing
    End Sub
End Class
