' Maintains port-operator table events (S1080, per the audit texts) through one form: the grid
' lists rows, a click loads one row into the edit fields, and the toolbar saves, edits or deletes
' it through the shared oEsoS1080 object. That object keeps the key and values of the last row
' loaded, so SALVA compares its Operacao with the edited field to choose between a new event and
' an edit. The list is filled from txeCompet. Clicking an entry sets iExclGeracao so the next
' EXCLUI deletes the whole generation. EDITA and a grid double-click clear that flag. Option
' Strict Off lets grid text be assigned straight to numeric properties.
Option Strict Off
Option Explicit On
Imports VB = Microsoft.VisualBasic
Imports VBLibrary
Imports VBLibrary.VB6MATHS
Imports VBLibrary.VB6CONSTS
Imports CRLib80
Imports CRLibFAD80
Imports CRErro80
Imports CRToolBar80
Imports CRSegMgr80
Imports CRSelMat80
Imports CREmpMgr80
Imports CRPLst80

Partial Friend Class f77ESOS1080TabOperPortuarios
    Inherits VBLibrary.VB6Form

    ''' <summary>
    ''' Toolbar dispatcher. Any runtime error, such as CShort on an empty filial field, jumps to
    ''' ErrorHandler, which shows the error and resumes at LabelSai so the mouse pointer is reset.
    ''' </summary>
    Private Sub CRTBAR1_Clicado(ByVal Button As VBLibrary.VB6Button) Handles CRTBAR1.Clicado
        On Error GoTo ErrorHandler

        Dim Msg As String = ""

        Select Case Button.Key

            Case "SAI"
                Me.Close()
                Exit Sub

            Case "EDITA"
                ' Unlocks the editable fields and clears generation mode, so a later EXCLUI
                ' deletes only the selected row.
                sBloqueiaCampos(False)
                CRTBAR1.CR_SetBarra("2211100")
                iExclGeracao = False

            Case "CANCELA"
                sLimpaCampos()
                sBloqueiaCampos(True)
                CRTBAR1.CR_SetBarra("2222200")

            Case "SALVA"
                ' Needs the privilege indicator set in Form_Load. Without the privilege the sub
                ' returns before anything is written.
                If Not CR_f76ChecaUsrPriv(lsUsrPrivInd, crPromocao, 0) Then
                    Exit Sub
                End If

                ' With the second option selected, the save applies to the whole generation
                ' identified by the date and hour fields instead of the single loaded row.
                If optAlteracao(1).Value Then
                    Dim sIdComp As String = txCampo(0).Text
                    Dim sTpLay As String = txCampo(1).Text
                    fSalvaColetivoEventosTabela(sIdComp, sTpLay)
                Else
                    With oEsoS1080
                        .CodEmpresa = txCampo(2).Text
                        .NroFilial = CShort(txCampo(3).Text)
                        ' Column 29 is hidden (zero width) and holds the operator identifier used
                        ' as part of the record key.
                        .IdentOperPortuario = GridHeader.TextMatrix(GridHeader.RowSel, 29)
                        .IndExportacao = txCampo(6).Text
                        .Exportado = txCampo(7).Text
                        .Evento = txCampo(8).Text
                        .DataGeracao = txCampo(0).Text
                        .HoraGeracao = txCampo(1).Text
                        .tpInscricao = txCampo(15).Text
                        .nrInscricao = txCampo(16).Text
                        .dtIniValidade = txeCampo(0).FormattedText
                        .dtFimValidade = txeCampo(1).FormattedText
                        .dtIniNovaValidadeAlt = txeCampo(2).FormattedText
                        .dtFimNovaValidadeAlt = txeCampo(3).FormattedText
                        .nrInscOperPortuario = txCampo(10).Text

                        ' Operacao still holds the value loaded by GridHeader_Click. If the user
                        ' typed a different operation, a new event is generated instead of editing
                        ' the existing one.
                        If .Operacao <> txCampo(5).Text Then
                            ' A new event starts without a receipt. This is cleared even if the
                            ' user then answers No.
                            .nroRecibo = ""
                            If VB6Methods.MsgBox6(" Você confirma a geração de um evento novo para a operação indicada (" & txCampo(5).Text & ") - Data: " & VB6Methods.Format6(VB.Today, "dd/mm/yyyy", 0, 0) & "  Hora: " & VB6Methods.Format6(VB.TimeOfDay, "hh:mm:ss", 0, 0), MsgBoxStyle.YesNo + MsgBoxStyle.Question + MsgBoxStyle.DefaultButton2, "Evento Exclusão") = MsgBoxResult.Yes Then
                                ' The new event is keyed by the current date and time, not the
                                ' generation it was copied from, so it forms a new generation.
                                .DataGeracao = VB6Methods.Format6(VB.Today, "dd/mm/yyyy", 0, 0)
                                .HoraGeracao = VB6Methods.Format6(VB.TimeOfDay, "hh:mm:ss", 0, 0)
                                .Operacao = txCampo(5).Text
                                ' An id is only requested and an insert (mode 1) only done when no
                                ' record exists under the new key. If one exists, the audit still
                                ' runs when Retorno is 0.
                                If Not .BuscaChave Then
                                    .idEvento = oModObj.CR_f77GetIdEvento(.tpInscricao, .nrInscricao, (.Evento))
                                    .Salva(1)
                                End If
                                If .Retorno = 0 Then
                                    oAudit.CR_Registra("S1080 OperPortuário/Inclui/Data-Hora " & .DataGeracao & "-" & .HoraGeracao & " /Empresa " & .CodEmpresa & " /Filial " & .NroFilial & " /Oper.Portuário " & .IdentOperPortuario)
                                    CmdBusca_Click()
                                    CRTBAR1.CR_ClicaBotao(crBTLocaliza)
                                End If
                                ' Reloads the generation list whether or not the insert succeeded,
                                ' because a new date/hour generation may now exist.
                                sCarregaLista()
                            End If
                        Else
                            ' Same-operation path: the key is reassigned from the fields and the
                            ' grid before the lookup so BuscaChave and Salva(2) update the
                            ' displayed row.
                            .CodEmpresa = txCampo(2).Text
                            .NroFilial = CShort(txCampo(3).Text)
                            .IdentOperPortuario = GridHeader.TextMatrix(GridHeader.RowSel, 29)
                            .IndExportacao = txCampo(6).Text
                            .DataGeracao = txCampo(0).Text
                            .HoraGeracao = txCampo(1).Text
                            .Operacao = txCampo(5).Text
                            ' Compares the stored receipt with the typed one. Only a changed
                            ' receipt is appended to the audit text, so unchanged saves log no
                            ' receipt note.
                            If .nroRecibo <> txCampo(17).Text Then
                                Msg = " *Recibo Retorno Informado: " & txCampo(17).Text
                            Else
                                Msg = ""
                            End If
                            .nroRecibo = txCampo(17).Text

                            .BuscaChave()
                            .Salva(2)
                            If .Retorno = 0 Then
                                oAudit.CR_Registra("S1080 OperPortuário/Edita/Data-Hora " & .DataGeracao & "-" & .HoraGeracao & " /Empresa " & .CodEmpresa & " /Filial " & .NroFilial & " /Oper.Portuário " & .IdentOperPortuario & Msg)
                                CmdBusca_Click()
                                CRTBAR1.CR_ClicaBotao(crBTLocaliza)
                            End If
                        End If
                    End With
                End If

            Case "EXCLUI"
                If Not CR_f76ChecaUsrPriv(lsUsrPrivInd, crExclusao, 0) Then
                    Exit Sub
                End If
                ' Generation mode asks about the generation shown in the list entry. Otherwise it
                ' uses the generic confirmation message.
                If iExclGeracao Then
                    If VB6Methods.MsgBox6(" Você confirma a exclusão de toda geração Data: " & VB.Left(lstLista.Text, 10) & "  Hora: " & Mid(lstLista.Text, 14, 8), MsgBoxStyle.YesNo + MsgBoxStyle.Question + MsgBoxStyle.DefaultButton2, "Exclusão") <> MsgBoxResult.Yes Then
                        ' Exit Select still passes through LabelSai, so cancelling leaves the
                        ' pointer at default.
                        Exit Select
                    End If
                Else
                    If oErr.CR_Msg(12, 292, "Exclusão") <> MsgBoxResult.Yes Then
                        Exit Select
                    End If
                End If

                Me.MousePointer = MousePointerConstants.vbHourglass
                With oEsoS1080
                    If iExclGeracao Then
                        ' The list entry text holds the date in characters 1–10 and the hour in
                        ' characters 14–21; characters 11–13 are skipped.
                        .DataGeracao = VB.Left(lstLista.Text, 10)
                        .HoraGeracao = Mid(lstLista.Text, 14, 8)
                        ' Generation delete uses the session company with filial 0 and identifier
                        ' "0" rather than the values of a selected row.
                        .CodEmpresa = HSIS.CodEmpresa
                        .NroFilial = 0
                        .IdentOperPortuario = "0"
                    Else
                        .DataGeracao = txCampo(0).Text
                        .HoraGeracao = txCampo(1).Text
                        .CodEmpresa = txCampo(2).Text
                        .NroFilial = CShort(txCampo(3).Text)
                        .IdentOperPortuario = GridHeader.TextMatrix(GridHeader.RowSel, 29)
                    End If
                    .Exclui()
                    ' Only a successful delete is audited and clears the screen. The refresh below
                    ' runs either way.
                    If .Retorno = 0 Then
                        oAudit.CR_Registra("S1080 Oper.Portuário/Exclui/Data-Hora " & .DataGeracao & "-" & .HoraGeracao & " /Empresa " & .CodEmpresa & " /Filial " & .NroFilial & " /Oper.Portuário " & .IdentOperPortuario)
                        CRTBAR1.CR_ClicaBotao(crBTLocaliza)
                        sLimpaCampos()
                        sMontaGrid()
                    End If
                End With
                ' After a generation delete, the list is reloaded and the flag reset so the next
                ' delete again targets a single row.
                If iExclGeracao Then
                    sCarregaLista()
                    iExclGeracao = False
                    sMontaGrid()
                Else
                    CmdBusca_Click()
                End If

        End Select

LabelSai:
        Me.MousePointer = MousePointerConstants.vbDefault
        Exit Sub

ErrorHandler:
        ' The return value is kept in X. The error title names the toolbar operation.
        X = oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Operação", 0)
        Resume LabelSai

    End Sub

    ''' <summary>
    ''' Setup order matters: the data objects get their connection and database class here, before
    ''' any grid click or save can call them.
    ''' </summary>
    Private Sub Form_Load() Handles MyBase.Load
        Me.Icon = FMDI.Icon
        Me.Top = 45
        Me.Left = 45

        ' Stored for CR_f76ChecaUsrPriv in SALVA and EXCLUI.
        lsUsrPrivInd = P_Priv.OperPort
        '
        'Chama função para mostrar ou ocultar STATUS e TÍTULO na ToolBar
        Call CRTBAR1.CR_MostraTitulo(HSIS.MostraTituloTBar)
        '
        'Começa com telas de pesquisa, inclusão, alteração e consulta inativos
        CRTBAR1.CR_SetBarra("2222200")

        With oEsoS1080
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

        Me.oGRPS.BD = HSIS.BDConexao
        Me.oGRPS.TipoBanco = HSIS.BDClasse

        '
        '===INICIO DA CARGA DO GRID DE LEITURA COM NOMES DAS COLUNAS======
        '===================================================================
        'Prepara grid de apontamentos
        GridHeader.Rows = GridHeader.Height / 230
        ' Grid layout: columns with width 0 (9, 13, 28, 29) are hidden. Column 29 still carries
        ' the key read back by the click handlers.
        GridHeader.Cols = 30

        GridHeader.ColWidth(0) = 1000     'Data
        GridHeader.ColWidth(1) = 1000     'Hora
        GridHeader.ColWidth(2) = 1000     'Cód.Empresa
        GridHeader.ColWidth(3) = 1000     'Nro.Filial
        GridHeader.ColWidth(4) = 2500     'Nome Filial
        GridHeader.ColWidth(5) = 900      'Operação
        GridHeader.ColWidth(6) = 900      'Selecionado
        GridHeader.ColWidth(7) = 900      'Exportado
        GridHeader.ColWidth(8) = 900      'Evento
        GridHeader.ColWidth(9) = 0
        GridHeader.ColWidth(10) = 3500    'Id.Evento
        GridHeader.ColWidth(11) = 1000    'Id.Ambiente
        GridHeader.ColWidth(12) = 1200    'Proc.Emissão
        GridHeader.ColWidth(13) = 0
        GridHeader.ColWidth(14) = 1800    'Versão Proc.Emissão
        GridHeader.ColWidth(15) = 1100    'Tp.Inscr
        GridHeader.ColWidth(16) = 1800    'Nr.Inscrição
        GridHeader.ColWidth(17) = 1200    'Início Validade
        GridHeader.ColWidth(18) = 1200    'Fim Validade
        GridHeader.ColWidth(19) = 1800    'Inscr.Estabelecimento
        GridHeader.ColWidth(20) = 800     'Cód.GPS
        GridHeader.ColWidth(21) = 2500    'Denominação GPS
        GridHeader.ColWidth(22) = 1500    'Alíq.RAT
        GridHeader.ColWidth(23) = 1500    'FAP
        GridHeader.ColWidth(24) = 1500    'Alíq.RAT Ajustada
        GridHeader.ColWidth(25) = 4000    'Nro Recibo
        GridHeader.ColWidth(26) = 1400    'Alt.Inic.Validade
        GridHeader.ColWidth(27) = 1400    'Alt.Fim Validade
        GridHeader.ColWidth(28) = 0       ' Chave Table
        GridHeader.ColWidth(29) = 0       ' Chave Table

        'Posicional dos Títulos alinhado em cada célula
        GridHeader.FixedAlignment(0) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter
        GridHeader.FixedAlignment(1) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter
        GridHeader.FixedAlignment(2) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter
        GridHeader.FixedAlignment(3) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter
        GridHeader.FixedAlignment(4) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter
        GridHeader.FixedAlignment(5) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter
        GridHeader.FixedAlignment(6) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter
        GridHeader.FixedAlignment(7) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter
        GridHeader.FixedAlignment(8) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter
        GridHeader.FixedAlignment(9) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter
        GridHeader.FixedAlignment(10) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter
        GridHeader.FixedAlignment(11) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter
        GridHeader.FixedAlignment(12) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter
        GridHeader.FixedAlignment(14) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter
        GridHeader.FixedAlignment(15) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter
        GridHeader.FixedAlignment(16) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter
        GridHeader.FixedAlignment(17) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter
        GridHeader.FixedAlignment(18) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter
        GridHeader.FixedAlignment(19) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter
        GridHeader.FixedAlignment(20) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter
        GridHeader.FixedAlignment(21) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter
        GridHeader.FixedAlignment(22) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter
        GridHeader.FixedAlignment(23) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter
        GridHeader.FixedAlignment(24) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter
        GridHeader.FixedAlignment(25) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter
        GridHeader.FixedAlignment(26) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter
        GridHeader.FixedAlignment(27) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter
        GridHeader.FixedAlignment(28) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter
        GridHeader.FixedAlignment(29) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter

        ' Writes the column headings into row 0 and sizes the rows. sMontaGrid is reused after
        ' deletes.
        sMontaGrid()

        ' The form starts read-only until EDITA or a double-click unlocks it.
        Call sBloqueiaCampos(True)

        sDefineTamCampo()

        ' Competence is year followed by a two-digit month: Format6 with "0#" turns month 3 into
        ' "03".
        txeCompet.Text = Year(Today) & VB6Methods.Format6(Month(Today), "0#", 0, 0)

    End Sub

    ''' <summary>
    ''' Loads the selected grid row into the edit fields via the shared oEsoS1080 object.
    ''' </summary>
    Private Sub GridHeader_Click() Handles GridHeader.Click

        On Error GoTo TrataErro

        ' An empty date cell marks an unfilled row, so the click runs a search instead of loading.
        If GridHeader.TextMatrix(GridHeader.RowSel, 0) = "" Then
            GridHeader.Col = 0
            CRTBAR1.CR_ClicaBotao(crBTLocaliza)
            Exit Sub
        End If

        With oEsoS1080

            .DataGeracao = GridHeader.TextMatrix(GridHeader.RowSel, 0)
            .HoraGeracao = GridHeader.TextMatrix(GridHeader.RowSel, 1)
            .CodEmpresa = GridHeader.TextMatrix(GridHeader.RowSel, 2)
            ' Grid text is converted implicitly to the filial number because Option Strict is Off.
            .NroFilial = GridHeader.TextMatrix(GridHeader.RowSel, 3)
            .IdentOperPortuario = GridHeader.TextMatrix(GridHeader.RowSel, 29)
            ' Operacao set here is what SALVA later compares against the edited operation field.
            .Operacao = GridHeader.TextMatrix(GridHeader.RowSel, 5)

            ' MontaSet reads the row by the key just assigned. With a nonzero Retorno the fields
            ' keep their previous contents.
            .TotalSet = False
            .MontaSet()
            If .Retorno <> 0 Then
                Exit Sub
            End If

            txCampo(0).Text = .DataGeracao
            txCampo(1).Text = .HoraGeracao
            txCampo(2).Text = .CodEmpresa
            txCampo(3).Text = .NroFilial
            txCampo(4).Text = oModObj.CR_f77GetNomeFilial(.CodEmpresa, .NroFilial)
            txCampo(5).Text = .Operacao
            txCampo(6).Text = .IndExportacao
            txCampo(7).Text = .Exportado
            txCampo(8).Text = .Evento
            ' Only 1 shows as CNPJ; any other value, including 0, shows as "2-CPF". Field 15 keeps
            ' the raw code that SALVA reads back.
            If .tpInscricao = 1 Then
                txCampo(9).Text = "1-CNPJ"
            Else
                txCampo(9).Text = "2-CPF"
            End If
            txCampo(10).Text = .nrInscOperPortuario
            txCampo(11).Text = .CodGPS & "-" & .DenominacaoGPS
            txCampo(12).Text = .aliqRat
            ' "#0.0000" gives four decimals and at least one integer digit, so 0.5 shows as
            ' 0.5000.
            txCampo(13).Text = VB6Methods.Format6(.fap, "#0.0000", 0, 0)
            txCampo(14).Text = VB6Methods.Format6(.aliqRatAjustada, "#0.0000", 0, 0)
            txCampo(15).Text = .tpInscricao
            txCampo(16).Text = .nrInscricao
            txeCampo(0).Text = .dtIniValidade
            txeCampo(1).Text = .dtFimValidade
            txeCampo(2).Text = .dtIniNovaValidadeAlt
            txeCampo(3).Text = .dtFimNovaValidadeAlt
            txCampo(17).Text = .nroRecibo
            CRTBAR1.CR_SetBarra("2122200")

        End With

LabelSai:
        Me.MousePointer = MousePointerConstants.vbDefault
        Exit Sub

TrataErro:
        X = oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "GridHeader_Click", 0)
        Resume LabelSai
        Resume

    End Sub

    ''' <summary>
    ''' Opens the communication panel for the row's event id, then puts the form in edit mode like
    ''' EDITA.
    ''' </summary>
    Private Sub GridHeader_DblClick() Handles GridHeader.DblClick
        With GridHeader
            .Col = 0
            ' An empty date cell means no row, so a search is run instead.
            If VB.Trim(.Text) = "" Then
                CRTBAR1.CR_ClicaBotao(crBTLocaliza)
                Exit Sub
            End If
            .Col = 10
            ' The Id.Evento column (10) is handed to the panel before Show. Col is reset to 0
            ' afterwards.
            f77ESOPainelComunicacaoResumo.CR_IdEvento = VB.Trim(.Text)
            .Col = 0

            f77ESOPainelComunicacaoResumo.Show(0, Nothing)

        End With
        sBloqueiaCampos(False)
        CRTBAR1.CR_SetBarra("2211100")
        iExclGeracao = False

    End Sub

    ''' <summary>
    ''' Selecting a generation in the list clears the fields, searches its rows, and arms generation
    ''' mode for EXCLUI.
    ''' </summary>
    Private Sub lstLista_Click() Handles lstLista.Click
        sLimpaCampos()
        cmdExportacao.Enabled = False

        ' With an empty list nothing is searched and iExclGeracao stays unchanged.
        If lstLista.ListCount > 0 Then
            CmdBusca_Click()
            CRTBAR1.CR_SetBarra("2212200")
            iExclGeracao = True
        End If

    End Sub

    ''' <summary>
    ''' Every edit of the competence reloads the generation list.
    ''' </summary>
    Private Sub txeCompet_Change() Handles txeCompet.Change
        Call sCarregaLista()
    End Sub

    Private Sub txeCompet_GotFocus() Handles txeCompet.GotFocus
        txeCompet.SelStart = 0
        ' Selects the first seven characters so typing replaces the competence.
        txeCompet.SelLength = 7
    End Sub

    ''' <summary>
    ''' True locks the fields and disables the date editors; False unlocks them. Field 17 (receipt)
    ''' is outside the loop, so its Locked state is not changed here.
    ''' </summary>
    Private Sub sBloqueiaCampos(ByRef pTipo As Boolean)
        Dim i As Short

        For i = 0 To 16
            txCampo(i).Locked = pTipo
        Next

        For i = 0 To 3
            txeCampo(i).Enabled = Not pTipo
        Next

        ' These stay locked in both modes: date, hour, company and filial form the key written
        ' back in SALVA. Name, event and inscription fields are loaded from the record.
        txCampo(0).Locked = True
        txCampo(1).Locked = True
        txCampo(2).Locked = True
        txCampo(3).Locked = True
        txCampo(4).Locked = True
        txCampo(8).Locked = True
        txCampo(15).Locked = True
        txCampo(16).Locked = True

    End Sub

    ''' <summary>
    ''' In a text box, MaxLength 0 means no length limit. Only fields 5–7 (one character), 9 and 17
    ''' are limited.
    ''' </summary>
    Public Sub sDefineTamCampo()

        txCampo(5).MaxLength = 1
        txCampo(6).MaxLength = 1
        txCampo(7).MaxLength = 1
        txCampo(9).MaxLength = 11
        txCampo(10).MaxLength = 0
        txCampo(11).MaxLength = 0
        txCampo(12).MaxLength = 0
        txCampo(13).MaxLength = 0
        txCampo(14).MaxLength = 0
        txCampo(15).MaxLength = 0
        txCampo(16).MaxLength = 0
        txCampo(17).MaxLength = 40

    End Sub

    Private Sub sLimpaCampos()
        Dim i As Short

        For i = 0 To 17
            txCampo(i).Text = ""
        Next
        For i = 0 To 3
            txeCampo(i).Text = ""
        Next
        ' Resets the save mode to the single-record path of SALVA.
        optAlteracao(0).Value = True

    End Sub

    ''' <summary>
    ''' Clear wipes cell contents, so the headings are rewritten after every clear. Row count is the
    ''' grid height divided by 230, e.g. a height of 4600 gives 20 rows.
    ''' </summary>
    Public Sub sMontaGrid()
        GridHeader.Clear()
        GridHeader.Rows = GridHeader.Height / 230
        ' Headings go into row 0 by moving Col and writing Text. Hidden columns get an empty
        ' heading.
        GridHeader.Row = 0

        GridHeader.Col = 0    'Data
        GridHeader.Text = "Data"
        GridHeader.Col = 1    'Hora
        GridHeader.Text = "Hora"
        GridHeader.Col = 2    'Cód.Empresa
        GridHeader.Text = "Cód.Emp."
        GridHeader.Col = 3    'Nro.Filial
        GridHeader.Text = "Nro.Filial"
        GridHeader.Col = 4    'Nome Filial
        GridHeader.Text = "Nome Filial"
        GridHeader.Col = 5    'Operação
        GridHeader.Text = "Operação"
        GridHeader.Col = 6    'Selecionado
        GridHeader.Text = "Selec."
        GridHeader.Col = 7    'Exportado
        GridHeader.Text = "Exportado"
        GridHeader.Col = 8    'Evento
        GridHeader.Text = "Evento"
        GridHeader.Col = 9
        GridHeader.Text = ""
        GridHeader.Col = 10   'Id.Evento
        GridHeader.Text = "Id.Evento"
        GridHeader.Col = 11   'Id.Ambiente
        GridHeader.Text = "Id.Ambiente"
        GridHeader.Col = 12   'Proc.Emissão
        GridHeader.Text = "Proc.Emissão"
        GridHeader.Col = 13
        GridHeader.Text = ""
        GridHeader.Col = 14   'Versão Proc.Emissão
        GridHeader.Text = "Versão Proc.Emissão"
        GridHeader.Col = 15   'Tp.Inscr
        GridHeader.Text = "Tp.Inscr."
        GridHeader.Col = 16   'Nr.Inscrição
        GridHeader.Text = "Nr.Inscrição"
        GridHeader.Col = 17   'Inicio Validade
        GridHeader.Text = "Início Validade"
        GridHeader.Col = 18   'Fim Validade
        GridHeader.Text = "Fim Validade"
        GridHeader.Col = 19   'Inscr.Estabelecimento
        GridHeader.Text = "Inscr.Estabelecimento"
        GridHeader.Col = 20   'Cód.GPS
        GridHeader.Text = "Cód.GPS"
        GridHeader.Col = 21   'Denominação GPS
        GridHeader.Text = "Denominação GPS"
        GridHeader.Col = 22   'Alíquota RAT
        GridHeader.Text = "Alíq.RAT"
        GridHeader.Col = 23   'FAP
        GridHeader.Text = "FAP"
        GridHeader.Col = 24   'Alíquota RAT Ajustada
        GridHeader.Text = "Alíq.RAT Ajustada"
        GridHeader.Col = 25   'Nro Recibo
        GridHeader.Text = "Nro Recibo"
        GridHeader.Col = 26   'Alteração Inic.Validade
        GridHeader.Text = "Alt.In.Validade"
        GridHeader.Col = 27   'Alteração Fim Validade
        GridHeader.Text = "Alt.Fim Validade"
        GridHeader.Col = 28
        GridHeader.Text = ""
        GridHeader.Col = 29
        GridHeader.Text = ""

    End Sub

    ''' <summary>
    ''' Clears the event id and releases the company object when the form closes.
    ''' </summary>
    Private Sub Form_Unload(ByRef Cancel As Short) Handles Me.Unload
        midEvento = ""
        oEmp = Nothing
    End Sub
End Class
