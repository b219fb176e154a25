' Runs one screen that serves five event types, chosen by mTipoEvento before the form loads (1 and
' 2 for S2200, 3 and 8 for S2300, 4 for S2190). Form_Load sets the captions, layout, menu state
' and privilege key for that type, gives the data objects their HSIS connection, fills the
' category and bond-type tables, and loads the first list. Toolbar clicks then edit, save or
' delete records through oEsoS2100. A record is keyed either by the selected GridHeader row or,
' for a whole-generation delete, by the date and time in lstLista. Each successful change writes
' an audit line for the type and refreshes the lists. The shared flag iExclGeracao decides which
' key source a delete uses.
Imports VBLibrary

Partial Friend Class f77ESOS2100CadInicialVinc
    Inherits VB6Form


    ''' <summary>
    ''' Dispatches on Button.Key. Any runtime error jumps to Trata_Erro, which shows the error and
    ''' resumes at Fim. Fim is also reached by falling out of the Select, so the mouse pointer is
    ''' reset on both paths.
    ''' </summary>
    Private Sub CRTBAR1_Clicado(ByVal Button As VB6Button) Handles CRTBAR1.Clicado

        On Error GoTo Trata_Erro

        Dim lsRec As String

        Select Case Button.Key
            Case "SAI"
                Me.Close()
                Exit Sub

            ' Editing unlocks the fields and sets the toolbar state. It also clears iExclGeracao,
            ' so a delete started after an edit removes only the selected grid row, not a whole
            ' generation.
            Case "EDITA"
                sBloqueiaCampos(False)
                CRTBAR1.CR_SetBarra("2211100")
                iExclGeracao = False
                SSTab1.Tab = 1

            Case "CANCELA"
                sBloqueiaCampos(True)
                CRTBAR1.CR_SetBarra("2222200")

            Case "SALVA"

                ' Uses the privilege key that Form_Load picked for the event type. When the check
                ' fails, nothing is copied or saved.
                If CR_f76ChecaUsrPriv(lsUsrPrivInd, CR_AltPriv, 0) = False Then
                    Exit Sub
                End If

                With oEsoS2100
                    ' Columns 1, 2, 3, 4 and 9 of the selected row form the record key. Because
                    ' they are read at save time, changing the grid selection between EDITA and
                    ' SALVA changes which record is written.
                    .DataGeracao = GridHeader.TextMatrix(GridHeader.RowSel, 1)
                    .HoraGeracao = GridHeader.TextMatrix(GridHeader.RowSel, 2)
                    .CodEmpresa = GridHeader.TextMatrix(GridHeader.RowSel, 3)
                    .NroFilial = GridHeader.TextMatrix(GridHeader.RowSel, 4)
                    .chvIdentificacao = GridHeader.TextMatrix(GridHeader.RowSel, 9)

                    .IndExportacao = txCampo(0).Text
                    .Exportado = txCampo(1).Text
                    .nrRecibo = txCampo(2).Text
                    .indRetificacao = txCampo(3).Text
                    ' This runs before the assignment below, so nrReciboRetorno still holds the
                    ' previously loaded value. For example, a stored empty value and a typed "123"
                    ' give lsRec " *Recibo Retorno Informado: 123". Moving the assignment above
                    ' this test would always leave lsRec empty.
                    If .nrReciboRetorno <> txCampo(4).Text Then
                        lsRec = " *Recibo Retorno Informado: " & txCampo(4).Text
                    Else
                        lsRec = ""
                    End If
                    .nrReciboRetorno = txCampo(4).Text

                    ' Called after every key field is set and before Salva, so it works on the
                    ' full key taken from the grid.
                    .BuscaChaveInteira()

                    .Salva(2)

                    ' The first tab is shown again whatever Salva returned; the audit and refresh
                    ' below still depend on Retorno.
                    SSTab1.Tab = 0

                    ' Audit and refresh happen only when Retorno is 0. Types 1 and 2 share the S2200
                    ' code and differ only in the text.
                    If .Retorno = 0 Then
                        If mTipoEvento = 1 Then
                            oAudit.CR_Registra("S2200 Cadastramento Inicial do Vínculo/Edita/Data-Hora " & .DataGeracao & "-" & .HoraGeracao & " /Empresa " & .CodEmpresa & " /Filial " & .NroFilial & " /CPF: " & .cpfTrab & lsRec)
                        ElseIf mTipoEvento = 2 Then
                            oAudit.CR_Registra("S2200 Admissões/Edita/Data-Hora " & .DataGeracao & "-" & .HoraGeracao & " /Empresa " & .CodEmpresa & " /Filial " & .NroFilial & " /CPF: " & .cpfTrab & lsRec)
                        ElseIf mTipoEvento = 3 Then
                            oAudit.CR_Registra("S2300 Trabalhador Sem Vínculo/Edita/Data-Hora " & .DataGeracao & "-" & .HoraGeracao & " /Empresa " & .CodEmpresa & " /Filial " & .NroFilial & " /CPF: " & .cpfTrab & lsRec)
                        ElseIf mTipoEvento = 4 Then
                            oAudit.CR_Registra("S2190 Admissões Preliminares/Edita/Data-Hora " & .DataGeracao & "-" & .HoraGeracao & " /Empresa " & .CodEmpresa & " /Filial " & .NroFilial & " /CPF: " & .cpfTrab & lsRec)
                        ElseIf mTipoEvento = 8 Then
                            oAudit.CR_Registra("S2300 Cadastramento Inicial Sem Vínculo/Edita/Data-Hora " & .DataGeracao & "-" & .HoraGeracao & " /Empresa " & .CodEmpresa & " /Filial " & .NroFilial & " /CPF: " & .cpfTrab & lsRec)
                        End If
                        ' Reruns the search, then presses the toolbar refresh, so the grid shows
                        ' the saved values.
                        CmdBusca_Click()
                        CRTBAR1.CR_ClicaBotao(CR_Bt_Atualiza)
                    End If
                End With

            Case "EXCLUI"
                If CR_f76ChecaUsrPriv(lsUsrPrivInd, CR_ExcPriv, 0) = False Then
                    Exit Sub
                End If

                ' A whole-generation delete takes its date and time from lstLista text. For an
                ' entry shaped "DD/MM/AAAA - HH:MM:SS", Left 10 gives the date and Mid from 14 for
                ' 8 characters gives the time. A row delete uses the standard message instead.
                If iExclGeracao Then
                    If VB6Methods.MsgBox6(" Você confirma a exclusão de toda geração Data: " & Left(lstLista.Text, 10) & "  Hora: " & Mid(lstLista.Text, 14, 8), MsgBoxStyle.Question + MsgBoxStyle.YesNo + MsgBoxStyle.DefaultButton2, "Exclusão") <> MsgBoxResult.Yes Then
                        MousePointer = 0
                        Exit Sub
                    End If
                Else
                    ' 6 is the Yes value of the standard message-box result, so any other answer
                    ' cancels the delete.
                    If oErr.CR_Msg(12, 292, "Exclusão") <> 6 Then
                        MousePointer = 0
                        Exit Sub
                    End If
                End If

                ' The hourglass is shown only after confirmation. It is cleared at Fim whether the
                ' delete succeeds or raises an error.
                MousePointer = vbHourglass

                With oEsoS2100
                    If iExclGeracao Then
                        ' The generation key reuses the same date and time slicing as the
                        ' confirmation text, takes the company from HSIS, and sets the branch to 0
                        ' and the identification key to empty.
                        .DataGeracao = Left(lstLista.Text, 10)
                        .HoraGeracao = Mid(lstLista.Text, 14, 8)
                        .CodEmpresa = HSIS.CodEmpresa
                        .NroFilial = 0
                        .chvIdentificacao = ""
                    Else
                        .DataGeracao = GridHeader.TextMatrix(GridHeader.RowSel, 1)
                        .HoraGeracao = GridHeader.TextMatrix(GridHeader.RowSel, 2)
                        .CodEmpresa = GridHeader.TextMatrix(GridHeader.RowSel, 3)
                        .NroFilial = GridHeader.TextMatrix(GridHeader.RowSel, 4)
                        .chvIdentificacao = GridHeader.TextMatrix(GridHeader.RowSel, 9)
                    End If

                    .Exclui()

                    ' Audit, refresh, field clearing and grid rebuild happen only on Retorno 0.
                    ' Types 3 and 8 both log under S2300 but with different text.
                    If .Retorno = 0 Then

                        If mTipoEvento = 1 Then
                            oAudit.CR_Registra("S2200 Cadastramento Inicial do Vínculo/Exclui/Data-Hora " & .DataGeracao & "-" & .HoraGeracao & " /Empresa " & .CodEmpresa & " /Filial " & .NroFilial & " /CPF: " & .cpfTrab)
                        ElseIf mTipoEvento = 2 Then
                            oAudit.CR_Registra("S2200 Admissões/Exclui/Data-Hora " & .DataGeracao & "-" & .HoraGeracao & " /Empresa " & .CodEmpresa & " /Filial " & .NroFilial & " /CPF: " & .cpfTrab)
                        ElseIf mTipoEvento = 3 Then
                            oAudit.CR_Registra("S2300 Trabalhador Sem Vínculo/Exclui/Data-Hora " & .DataGeracao & "-" & .HoraGeracao & " /Empresa " & .CodEmpresa & " /Filial " & .NroFilial & " /CPF: " & .cpfTrab)
                        ElseIf mTipoEvento = 4 Then
                            oAudit.CR_Registra("S2190 Admissões Preliminares/Exclui/Data-Hora " & .DataGeracao & "-" & .HoraGeracao & " /Empresa " & .CodEmpresa & " /Filial " & .NroFilial & " /CPF: " & .cpfTrab)
                        ElseIf mTipoEvento = 8 Then
                            oAudit.CR_Registra("S2300 Cadastramento Inicial Sem Vínculo/Exclui/Data-Hora " & .DataGeracao & "-" & .HoraGeracao & " /Empresa " & .CodEmpresa & " /Filial " & .NroFilial & " /CPF: " & .cpfTrab)
                        End If

                        CRTBAR1.CR_ClicaBotao(CR_Bt_Atualiza)

                        sLimpaCampos()
                        sMontaGrid()
                    End If
                End With

                ' This block runs even when Exclui reported a non-zero Retorno. After a generation
                ' delete the list is reloaded for the type, with types 2 and 4 sharing the
                ' admission list. The flag is then cleared so the next delete is row-level again.
                If iExclGeracao Then
                    If mTipoEvento = 1 Then 'cadastramento inicial
                        sCarregaListaVincInicial()
                    ElseIf mTipoEvento = 2 Then 'admissões
                        sCarregaListaAdmissao()
                    ElseIf mTipoEvento = 3 Then 'trabalhador sem vínculo
                        sCarregaListaTrabSemVinc()
                    ElseIf mTipoEvento = 4 Then 'admissão preliminar
                        sCarregaListaAdmissao()
                    ElseIf mTipoEvento = 8 Then 'cadastramento inicial sem vínculo
                        sCarregaListaSemVinc()
                    End If
                    iExclGeracao = False
                    sMontaGrid()
                Else
                    CmdBusca_Click()
                End If

        End Select

Fim:
        MousePointer = 0

        Exit Sub

Trata_Erro:

        X = oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Operação", 0)

        Resume Fim

    End Sub

    ''' <summary>
    ''' Runs on every activation, not only the first, so a non-empty midEvento reloads the screen
    ''' each time the form regains focus.
    ''' </summary>
    Private Sub Form_Activate() Handles Me.Activate

        If midEvento <> "" Then
            sCarregaTelaId()
        End If

    End Sub

    ''' <summary>
    ''' Maps the event type to the code label that GridToXcell receives; a type outside 1, 2, 3, 4
    ''' and 8 passes an empty label.
    ''' </summary>
    Private Sub Form_KeyDown(ByRef KeyCode As Short, ByRef Shift As Short) Handles Me.KeyDown

        Dim lsEvento As String

        lsEvento = ""
        If mTipoEvento = 1 Then
            lsEvento = "S2200"
        ElseIf mTipoEvento = 2 Then
            lsEvento = "S2200"
        ElseIf mTipoEvento = 3 Then
            lsEvento = "S2300"
        ElseIf mTipoEvento = 4 Then
            lsEvento = "S2190"
        ElseIf mTipoEvento = 8 Then
            lsEvento = "S2300"
        End If

        If KeyCode = vbKeyF4 Then
            With GridHeader
                ' When the current grid cell is blank, F4 moves to row 1, column 2, presses
                ' refresh and returns without exporting. Only a grid whose current cell has text
                ' is exported.
                If Trim(.Text) = "" Then
                    .Col = 2
                    .Row = 1
                    CRTBAR1.CR_ClicaBotao(CR_Bt_Atualiza)
                    Exit Sub
                End If
                If KeyCode = vbKeyF4 Then
                    GridToXcell(GridHeader, lsEvento)
                End If
            End With
        End If

    End Sub

    Private Sub Form_Load() Handles MyBase.Load

        '    mTipoEvento
        '    1 - Cadastramento Inicial S-2200
        '    2 - Admissao S-2200
        '    3 - Trab Sem Vinc  S-2300
        '    4 - Adm Preliminar S-2190
        Me.Icon = FMDI.Icon
        ' Pins the form to the top-left corner of its container.
        Me.Top = 0
        Me.Left = 0

        SSTab1.Tab = 0

        ' Types 1 and 8 hide the competence and interval frames, show the reference-date frame,
        ' and move the list up to Top 1600 with Height 6200. Types 2, 3 and 4 show those frames
        ' and keep the list 5700 high. Each type also disables its own set of FMDI menu entries.
        If mTipoEvento = 1 Then

            ' This key is read by the SALVA and EXCLUI privilege checks. Types 3 and 8 share
            ' TrabSVinc, so they are allowed or denied together.
            lsUsrPrivInd = L_LIB.P_Priv.CadIniVinc
            Me.Caption = "Cadastramento Inicial"
            lblTitulo.Caption = "Cadastramento Inicial (S-2200)"
            lblDescrTitulo.Caption = "Rotina de geração do cadastramento inicial de trabalhador COM vínculo."
            lblTitLista.Top = 1380
            lstLista.Height = 6200
            lstLista.Top = 1600
            frCompetencia.Visible = False
            frIntervaloGeracao.Visible = False

            frDtReferencia.Visible = True
            cmdAtualizacao.Caption = "Geração Cad. Inicial do Vínculo"
            FMDI.mnueSocEventos(0).Enabled = False
            FMDI.mnueSocEventos(1).Enabled = False
            FMDI.mnueSocEventos(2).Enabled = False
            FMDI.mnueSocialTipoEventosCadINI(2).Enabled = False

            frGeracao.Caption = "Geração Cad. Inicial do Vínculo"

        ElseIf mTipoEvento = 2 Then

            lsUsrPrivInd = L_LIB.P_Priv.Admissao
            Me.Caption = "Admissões"
            lblTitulo.Caption = "Admissões (S-2200)"
            lblDescrTitulo.Caption = "Rotina de geração das admissões."
            lblTitLista.Top = 1950
            lstLista.Height = 5700
            frCompetencia.Visible = True
            frIntervaloGeracao.Visible = True
            frDtReferencia.Visible = False
            cmdAtualizacao.Caption = "Geração Admissões"
            FMDI.mnueSocialTipoEventos(7).Enabled = False
            FMDI.mnueSocEventos(0).Enabled = False
            FMDI.mnueSocEventos(2).Enabled = False

            frGeracao.Caption = "Geração Admissões"

        ElseIf mTipoEvento = 3 Then

            lsUsrPrivInd = L_LIB.P_Priv.TrabSVinc
            Me.Caption = "Trabalhador Sem Vínculo - Início"
            lblTitulo.Caption = "Trabalhador Sem Vínculo - Início  (S-2300)"
            lblDescrTitulo.Caption = "Rotina do evento trabalhador sem vínculo - início."
            lblTitLista.Top = 1950
            lstLista.Height = 5700
            frCompetencia.Visible = True
            frIntervaloGeracao.Visible = True
            frDtReferencia.Visible = False
            cmdAtualizacao.Caption = "Geração Trabalhador Sem Vínculo"
            FMDI.mnueSocialTipoEventos(7).Enabled = False
            FMDI.mnueSocEventos(0).Enabled = False
            FMDI.mnueSocEventos(1).Enabled = False

            frGeracao.Caption = "Geração Trabalhador Sem Vínculo"


        ElseIf mTipoEvento = 4 Then

            lsUsrPrivInd = L_LIB.P_Priv.AdmPrelim
            Me.Caption = "Registro Preliminar"
            lblTitulo.Caption = "Admissão de Trabalhador - Registro Preliminar (S-2190)"
            lblDescrTitulo.Caption = "Rotina de geração das admissões."
            lblTitLista.Top = 1950
            lstLista.Height = 5700
            frCompetencia.Visible = True
            frIntervaloGeracao.Visible = True
            frDtReferencia.Visible = False
            cmdAtualizacao.Caption = "Registro Preliminar"
            FMDI.mnueSocialTipoEventos(7).Enabled = False
            FMDI.mnueSocEventos(1).Enabled = False
            FMDI.mnueSocEventos(2).Enabled = False

            frGeracao.Caption = "Registro Preliminar"

        ElseIf mTipoEvento = 8 Then
            lsUsrPrivInd = L_LIB.P_Priv.TrabSVinc
            Me.Caption = "Cadastramento Inicial"
            lblTitulo.Caption = "Cadastramento Inicial (S-2300)"
            lblDescrTitulo.Caption = "Rotina de geração do cadastramento inicial de trabalhador SEM vínculo."
            lblTitLista.Top = 1380
            lstLista.Height = 6200
            lstLista.Top = 1600
            frCompetencia.Visible = False
            frIntervaloGeracao.Visible = False
            frDtReferencia.Visible = True
            cmdAtualizacao.Caption = "Geração Trabalhador Sem Vínculo"
            FMDI.mnueSocEventos(0).Enabled = False
            FMDI.mnueSocEventos(1).Enabled = False
            FMDI.mnueSocEventos(2).Enabled = False
            FMDI.mnueSocialTipoEventosCadINI(1).Enabled = False
            frGeracao.Caption = "Geração Trabalhador Sem Vínculo"
        End If
        ' The toolbar starts in the same state that CANCELA restores.
        CRTBAR1.CR_MostraTitulo(HSIS.MostraTituloTBar)
        CRTBAR1.CR_SetBarra("2222200")

        ' Every data object gets the HSIS connection and database class before any list load, save
        ' or delete can use it. The property names vary by object (BDConexao/BDClasse,
        ' BD/TipoBanco, CR_BDConexao/CR_BDClasse), so each pair must be set by its own names.
        oEsoS2100.BDConexao = HSIS.BDConexao
        oEsoS2100.BDClasse = HSIS.BDClasse

        oEsoS2100Dep.BDConexao = HSIS.BDConexao
        oEsoS2100Dep.BDClasse = HSIS.BDClasse

        oEmp.CR_BDClasse = HSIS.BDClasse
        oEmp.CR_BDConexao = HSIS.BDConexao
        oEmp.CR_TempPath = HSIS.DiretorioTemp

        oFilial.BDConexao = HSIS.BDConexao
        oFilial.BDClasse = HSIS.BDClasse

        oParFil.BD = HSIS.BDConexao
        oParFil.TipoBanco = HSIS.BDClasse

        oGRPS.BD = HSIS.BDConexao
        oGRPS.TipoBanco = HSIS.BDClasse

        oHorar.BDConexao = HSIS.BDConexao
        oHorar.BDClasse = HSIS.BDClasse

        oHorarDia.BDConexao = HSIS.BDConexao
        oHorarDia.BDClasse = HSIS.BDClasse

        oDep.BD = HSIS.BDConexao
        oDep.TipoBanco = HSIS.BDClasse

        oSauASO.BD = HSIS.BDConexao
        oSauASO.TipoBanco = HSIS.BDClasse

        oAgInt.BDConexao = HSIS.BDConexao
        oAgInt.BDClasse = HSIS.BDClasse

        oInstEns.BDConexao = HSIS.BDConexao
        oInstEns.BDClasse = HSIS.BDClasse

        oParGlo.BD = HSIS.BDConexao
        oParGlo.TipoBanco = HSIS.BDClasse

        oExclEventos.BDConexao = HSIS.BDConexao
        oExclEventos.BDClasse = HSIS.BDClasse

        ' ReDim 11 gives indices 0 to 11. Filling starts at 1, and index 1 holds code 0 with empty
        ' text as a blank choice. Code is always index minus one, so index 11 holds code 10.
        ReDim vtESTipoCategoria(11)
        vtESTipoCategoria(1).CodTipo = 0
        vtESTipoCategoria(1).DenTipo = ""
        vtESTipoCategoria(2).CodTipo = 1
        vtESTipoCategoria(2).DenTipo = "1-Empregado"
        vtESTipoCategoria(3).CodTipo = 2
        vtESTipoCategoria(3).DenTipo = "2-Avulso Portuário"
        vtESTipoCategoria(4).CodTipo = 3
        vtESTipoCategoria(4).DenTipo = "3-Avulso Não Portuário"
        vtESTipoCategoria(5).CodTipo = 4
        vtESTipoCategoria(5).DenTipo = "4-Servidor Público"
        vtESTipoCategoria(6).CodTipo = 5
        vtESTipoCategoria(6).DenTipo = "5-Cessão-Dirigente Sindical"
        vtESTipoCategoria(7).CodTipo = 6
        vtESTipoCategoria(7).DenTipo = "6-Cessão-Trabalhador Cedido"
        vtESTipoCategoria(8).CodTipo = 7
        vtESTipoCategoria(8).DenTipo = "7-Contribuinte Individual"
        vtESTipoCategoria(9).CodTipo = 8
        vtESTipoCategoria(9).DenTipo = "8-Estagiário"
        vtESTipoCategoria(10).CodTipo = 9
        vtESTipoCategoria(10).DenTipo = "9-Médico Residente"
        vtESTipoCategoria(11).CodTipo = 10
        vtESTipoCategoria(11).DenTipo = "10-Outros"

        ' Only indices 1 to 5 are assigned, and the codes jump from 3 to 9. Code cannot be derived
        ' from position here: index 5 holds code 9.
        ReDim vtESTipoVinculo(10)
        vtESTipoVinculo(1).CodTipo = 0
        vtESTipoVinculo(1).DenTipo = ""
        vtESTipoVinculo(2).CodTipo = 1
        vtESTipoVinculo(2).DenTipo = "1-Vínculo Normal de Empregado"
        vtESTipoVinculo(3).CodTipo = 2
        vtESTipoVinculo(3).DenTipo = "2-Sem Vínculo COM Inf. Início e Fim de Atividade"
        vtESTipoVinculo(4).CodTipo = 3
        vtESTipoVinculo(4).DenTipo = "3-Sem Vínculo SEM Inf. Início e Fim de Atividade"
        vtESTipoVinculo(5).CodTipo = 9
        vtESTipoVinculo(5).DenTipo = "9-Outros"

        ' The selector's cadastre type, person type, situation and title are set before
        ' CR_fStartMATRIC starts CRMATR1, so they apply when it starts.
        With MATRIC
            .Cadastro = crEnum_TP_CADASTRO_FICHA_NORMAL
            .Pessoa = crEnopTipoPessoaFisica
            .Situacao = crEnum_ULTSIT_TODOS
            .PermiteSelecao = True
            .TituloQuadro = "Seleção Individual"
        End With
        Dim CRMATR_ok As Boolean
        CRMATR_ok = CR_fStartMATRIC(CRMATR1)
        SSTab2.Tab = 0
        SSTab1.Tab = 0
        ' All four inner tabs are made visible, so the three checks below always pass. Data is
        ' loaded for tabs 0 to 2 only; tab 3 gets nothing here.
        SSTab2.TabVisible(0) = True
        SSTab2.TabVisible(1) = True
        SSTab2.TabVisible(2) = True
        SSTab2.TabVisible(3) = True

        If SSTab2.TabVisible(0) Then
            sCarregaDados(0)
        End If
        If SSTab2.TabVisible(1) Then
            sCarregaDados(1)
        End If
        If SSTab2.TabVisible(2) Then
            sCarregaDados(2)
        End If

        ' The grid is built and the fields are locked and sized before any list is loaded,
        ' matching the read-only state that the toolbar state above expects.
        sMontaGrid()
        sBloqueiaCampos(True)
        sDefineTamCampo()
        ' Types 1 and 8 load their lists at once. The other types start with the competence field
        ' set to the current year followed by the zero-padded month, so month 3 appends "03".
        If mTipoEvento = 1 Then
            sCarregaListaVincInicial()
        ElseIf mTipoEvento = 8 Then
            sCarregaListaSemVinc()
        Else
            txeCompet.Text = Year(Today) & VB6Methods.Format6(Month(Today), "0#", 0, 0)
        End If

    End Sub

End Class
