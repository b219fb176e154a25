' Form for the S1020 lotação table: a list keyed by generation date, time and filial drives the
' search, GridHeader shows one event per row, and clicking a row reloads that record through
' oEsoS1020 into the txcampo and txeCampo fields. oEsoS1020 is the shared record object:
' GridHeader_Click fills its keys and calls MontaSet, and fSalvaColetivoEventosTabela reuses it to
' rewrite each event of one generation. A caller can set CR_IdEvento before the form activates, so
' Form_Activate loads that single event; Form_Unload clears it. The click handlers read fixed grid
' columns that match the headers written by sMontaGrid, notably column 10 for the event id and 62
' for the lotação key.
Partial Friend Class f77ESOS1020TabLotacoes
	Inherits VBLibrary.VB6Form
	
    ''' <summary>
    ''' Event id pushed in through CR_IdEvento; a non-empty value makes Form_Activate load that
    ''' event, and Form_Unload resets it to empty so a later activation does not reload it.
    ''' </summary>
    Private midEvento As String = ""
    ''' <summary>
    ''' Shared record object: its key properties are filled before MontaSet or MontaSetID, and its
    ''' other properties are then read back or overwritten before Salva.
    ''' </summary>
    Dim oEsoS1020 As New o77ESOS1020Lotacao
    Public oEmp As New CREmpMgr80.CRGerenciadorEmpresas
    Dim oParFil As New o77ParametroFilialEsocial
    Dim oFilial As New o76Filial
    Dim oGRPS As New oGRPS
    Dim lsUsrPrivInd As String = ""
    Dim msgErroGera As String = ""
    '
    Dim sTipoEmpresa As String = ""
    Dim sNrInEmpresa As String = ""
    '
    Dim sIdChvLotacao As String = ""
    '
    Dim HtpInscEstab As String = ""
    Dim HnrInscEstab As String = ""
    Dim Hfpas As String = ""
    Dim HcodTerceiros As String = ""
    Dim HcodTercSusp As String = ""
    Dim HnroRecibo As String = ""
    Dim HcodProcJudTerc As String = ""
    Dim HcodProcJudTerc0 As String = ""
    Dim HnrProcJud0 As String = ""
    Dim HcodSusp0 As String = ""
    Dim HcodProcJudTerc1 As String = ""
    Dim HnrProcJud1 As String = ""
    Dim HcodSusp1 As String = ""
    Dim HcodProcJudTerc2 As String = ""
    Dim HnrProcJud2 As String = ""
    Dim HcodSusp2 As String = ""
    Dim HcodProcJudTerc3 As String = ""
    Dim HnrProcJud3 As String = ""
    Dim HcodSusp3 As String = ""
    Dim HcodProcJudTerc4 As String = ""
    Dim HnrProcJud4 As String = ""
    Dim HcodSusp4 As String = ""
    Dim HcodProcJudTerc5 As String = ""
    Dim HnrProcJud5 As String = ""
    Dim HcodSusp5 As String = ""
    Dim HcodProcJudTerc6 As String = ""
    Dim HnrProcJud6 As String = ""
    Dim HcodSusp6 As String = ""
    Dim HcodProcJudTerc7 As String = ""
    Dim HnrProcJud7 As String = ""
    Dim HcodSusp7 As String = ""
    Dim HcodProcJudTerc8 As String = ""
    Dim HnrProcJud8 As String = ""
    Dim HcodSusp8 As String = ""
    Dim HcodProcJudTerc9 As String = ""
    Dim HnrProcJud9 As String = ""
    Dim HcodSusp9 As String = ""
    '
    Dim HtpInscContratante As String = ""
    Dim HnrInscContratante As String = ""
    Dim HtpInscProprietario As String = ""
    Dim HnrInscProprietario As String = ""

    Dim oParGlo As New o77ParametroGlobalESocial

    'Exigido pelo Windows Form Designer

	Private Sub GridHeader_Click() Handles GridHeader.Click
        ' Any runtime error jumps to L1, which shows the error and resumes at L0 to restore the
        ' mouse pointer.
        On Error GoTo L1

        ' An empty date in column 0 means the selected row holds no event, so the Excluir toolbar
        ' button is triggered instead of loading a record.
        If GridHeader.TextMatrix(GridHeader.RowSel, 0) = "" Then
            GridHeader.Col = 0
            CRTBAR1.CR_ClicaBotao(CRToolBar80.crEnumTBBotoes.crtbExcluir)
            Exit Sub
        End If

        Dim iInd As Short

        With oEsoS1020
            ' Copies the key columns of the selected row into the record object; column 4 (filial
            ' name) is skipped, and the lotação key comes from column 62, which has no header
            ' text.
            .DataGeracao = GridHeader.TextMatrix(GridHeader.RowSel, 0)
            .HoraGeracao = GridHeader.TextMatrix(GridHeader.RowSel, 1)
            .CodEmpresa = GridHeader.TextMatrix(GridHeader.RowSel, 2)
            .NroFilial = GridHeader.TextMatrix(GridHeader.RowSel, 3)
            .CodLotacao = GridHeader.TextMatrix(GridHeader.RowSel, 5)
            .idChvLotacao = GridHeader.TextMatrix(GridHeader.RowSel, 62)
            .Operacao = GridHeader.TextMatrix(GridHeader.RowSel, 6)
            ' TotalSet is cleared before MontaSet; a non-zero Retorno afterwards means the record
            ' was not loaded, and the fields are left as they were.
            .TotalSet = False : .MontaSet()
            If .Retorno <> 0 Then Exit Sub

            txcampo(0).Text = .DataGeracao
            txcampo(1).Text = .HoraGeracao
            txcampo(2).Text = .CodEmpresa
            txcampo(3).Text = .NroFilial
            txcampo(4).Text = oModObj.CR_f77GetNomeFilial(.CodEmpresa, .NroFilial)
            txcampo(5).Text = .Operacao
            txcampo(6).Text = .IndExportacao
            txcampo(7).Text = .Exportado
            txcampo(8).Text = .Evento
            ' Only tpInscricao 1 is shown as CNPJ; any other value, including zero, is shown as
            ' CPF.
            If .tpInscricao = 1 Then
                txcampo(9).Text = "1-CNPJ"
            Else
                txcampo(9).Text = "2-CPF"
            End If
            txcampo(10).Text = .tpInscricao
            txcampo(11).Text = .nrInscricao
            txcampo(12).Text = .CodLotacao
            ' The lotação name is looked up with P_EmpLotac as the company rather than the
            ' record's CodEmpresa.
            txcampo(13).Text = oModObj.CR_fGetNomeLotacao(P_EmpLotac, .CodLotacao)

            txeCampo(0).Text = .dtIniValidade
            txeCampo(1).Text = .dtFimValidade
            txeCampo(2).Text = .dtIniNovaValidadeAlt
            txeCampo(3).Text = .dtFimNovaValidadeAlt

            txcampo(14).Text = .nroRecibo

            ' Scans entries 1 to 20 of the tipo-lotação table and stops at the first CodTipo equal
            ' to the loaded tpLotacao, leaving iInd at that position.
            For iInd = 1 To 20
                If .tpLotacao = vtESTipoLotacao(iInd).CodTipo Then
                    Exit For
                End If
            Next

            ' The three scans below use entries 1 to 10 of the same inscription-type table for the
            ' establishment, contratante and proprietário types.
            For iInd = 1 To 10
                If .tpInscEstab = vtESTipoInscricao(iInd).CodTipo Then
                    Exit For
                End If
            Next

            For iInd = 1 To 10
                If .tpInscContratante = vtESTipoInscricao(iInd).CodTipo Then
                    Exit For
                End If
            Next

            For iInd = 1 To 10
                If .tpInscProprietario = vtESTipoInscricao(iInd).CodTipo Then
                    Exit For
                End If
            Next

            CRTBAR1.CR_SetBarra("2122200")

        End With

L0:
        MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault
        Exit Sub

L1:
        X = oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "GridHeader_Click", 0)
        Resume L0
        Resume

	End Sub

    ''' <summary>
    ''' Double-click opens the communication summary panel for the event whose id is in column 10 of
    ''' the current row, then unlocks the editable fields.
    ''' </summary>
    Private Sub GridHeader_DblClick() Handles GridHeader.DblClick

        With GridHeader

            .Col = 0
            ' An empty column 0 means no event on this row, so the Excluir button is triggered and
            ' the panel is not opened.
            If Trim(.Text) = "" Then
                CRTBAR1.CR_ClicaBotao(CRToolBar80.crEnumTBBotoes.crtbExcluir)
                Exit Sub
            End If

            .Col = 10
            f77ESOPainelComunicacaoResumo.CR_IdEvento = Trim(.Text)
            .Col = 0
            f77ESOPainelComunicacaoResumo.Show(0, Nothing)

        End With

        sBloqueiaCampos(False)
        CRTBAR1.CR_SetBarra("2211100")
        ' Clearing iExclGeracao undoes what lstLista_Click sets, so after a double-click the
        ' toolbar state no longer refers to a whole generation.
        iExclGeracao = False

    End Sub


    ''' <summary>
    ''' Selecting a generation clears the fields, disables export and, when the list has entries,
    ''' runs the search and sets iExclGeracao.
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
    ''' Every edit of the competence field reloads the list, so a partially typed value also
    ''' triggers sCarregaLista.
    ''' </summary>
    Private Sub txeCompet_Change() Handles txeCompet.Change
        sCarregaLista()
    End Sub

    Private Sub txeCompet_GotFocus() Handles txeCompet.GotFocus

        ' Selects the first seven characters so typing replaces the whole competence value.
        txeCompet.SelStart = 0
        txeCompet.SelLength = 7

    End Sub

    ''' <summary>
    ''' Entries 0 to 12 first follow pTipo and the four masked date fields are enabled when pTipo is
    ''' False; entries 0 to 4 and 8 to 13 are then forced locked, so only 5, 6 and 7 actually change
    ''' with pTipo.
    ''' </summary>
    Private Sub sBloqueiaCampos(ByRef pTipo As Boolean)

        Dim sIndItem As Short

        For sIndItem = 0 To 12
            txcampo(sIndItem).Locked = pTipo
        Next sIndItem

        For sIndItem = 0 To 3
            txeCampo(sIndItem).Enabled = Not (pTipo)
        Next sIndItem

        txcampo(0).Locked = True
        txcampo(1).Locked = True
        txcampo(2).Locked = True
        txcampo(3).Locked = True
        txcampo(4).Locked = True

        txcampo(8).Locked = True
        txcampo(9).Locked = True
        txcampo(10).Locked = True
        txcampo(11).Locked = True
        txcampo(12).Locked = True
        txcampo(13).Locked = True

    End Sub

    ''' <summary>
    ''' MaxLength 0 on a text box means no length limit, so only the lotação code and name fields
    ''' are unbounded.
    ''' </summary>
    Public Sub sDefineTamCampo()

        txcampo(5).MaxLength = 1
        txcampo(6).MaxLength = 1
        txcampo(7).MaxLength = 1
        txcampo(10).MaxLength = 1
        txcampo(11).MaxLength = 14
        txcampo(12).MaxLength = 0
        txcampo(13).MaxLength = 0

        txcampo(14).MaxLength = 40

    End Sub

    ''' <summary>
    ''' Clears all 15 text fields and 4 masked fields, then selects the first alteration option as
    ''' the default.
    ''' </summary>
    Private Sub sLimpaCampos()
        Dim X As Short

        For X = 0 To 14
            txcampo(X).Text = ""
        Next X

        For X = 0 To 3
            txeCampo(X).Text = ""
        Next X

        optAlteracao(0).Value = True

    End Sub

    Public Sub sMontaGrid()

        GridHeader.Clear()

        ' The row count is the grid height divided by a fixed 230 per row; a height of 4600 gives
        ' 20 rows, header included.
        GridHeader.Rows = Me.GridHeader.Height / 230

        'Linha Header
        GridHeader.Row = 0
        GridHeader.Col = 0 : GridHeader.Text = "Data"
        GridHeader.Col = 1 : GridHeader.Text = "Hora"
        GridHeader.Col = 2 : GridHeader.Text = "Cód.Emp."
        GridHeader.Col = 3 : GridHeader.Text = "Nro.Filial"
        GridHeader.Col = 4 : GridHeader.Text = "Nome Filial"

        GridHeader.Col = 5 : GridHeader.Text = "Cód.Lotação"

        GridHeader.Col = 6 : GridHeader.Text = "Operação"
        GridHeader.Col = 7 : GridHeader.Text = "Selec."
        GridHeader.Col = 8 : GridHeader.Text = "Exportado"
        GridHeader.Col = 9 : GridHeader.Text = "Evento"

        GridHeader.Col = 10 : GridHeader.Text = "Id.Evento"
        GridHeader.Col = 11 : GridHeader.Text = "Id.Ambiente"
        GridHeader.Col = 12 : GridHeader.Text = "Proc.Emissão"
        GridHeader.Col = 13 : GridHeader.Text = "Versão Proc.Emissão"

        GridHeader.Col = 14 : GridHeader.Text = "Tp.Inscr."
        GridHeader.Col = 15 : GridHeader.Text = "Nr.Inscrição"

        GridHeader.Col = 16 : GridHeader.Text = "Início Validade"
        GridHeader.Col = 17 : GridHeader.Text = "Fim Validade"
        GridHeader.Col = 18 : GridHeader.Text = "Tipo Lotação"
        GridHeader.Col = 19 : GridHeader.Text = "Tipo Inscr.Estab."
        GridHeader.Col = 20 : GridHeader.Text = "Inscr.Estabelecimento"
        GridHeader.Col = 21 : GridHeader.Text = "FPAS Esp."
        GridHeader.Col = 22 : GridHeader.Text = "Cód.Terc.Esp."
        GridHeader.Col = 23 : GridHeader.Text = "Cód.Terc.Susp."

        GridHeader.Col = 24 : GridHeader.Text = "Código de Terceiro A"
        GridHeader.Col = 25 : GridHeader.Text = "Nro do processo judicial A"
        GridHeader.Col = 26 : GridHeader.Text = "Código Suspensão A"
        GridHeader.Col = 27 : GridHeader.Text = "Código de Terceiro B"
        GridHeader.Col = 28 : GridHeader.Text = "Nro do processo judicial B"
        GridHeader.Col = 29 : GridHeader.Text = "Código Suspensão B"
        GridHeader.Col = 30 : GridHeader.Text = "Código de Terceiro C"
        GridHeader.Col = 31 : GridHeader.Text = "Nro do processo judicial C"
        GridHeader.Col = 32 : GridHeader.Text = "Código Suspensão C"
        GridHeader.Col = 33 : GridHeader.Text = "Código de Terceiro D"
        GridHeader.Col = 34 : GridHeader.Text = "Nro do processo judicial D"
        GridHeader.Col = 35 : GridHeader.Text = "Código Suspensão D"
        GridHeader.Col = 36 : GridHeader.Text = "Código de Terceiro E"
        GridHeader.Col = 37 : GridHeader.Text = "Nro do processo judicial E"
        GridHeader.Col = 38 : GridHeader.Text = "Código Suspensão E"
        GridHeader.Col = 39 : GridHeader.Text = "Código de Terceiro F"
        GridHeader.Col = 40 : GridHeader.Text = "Nro do processo judicial F"
        GridHeader.Col = 41 : GridHeader.Text = "Código Suspensão F"
        GridHeader.Col = 42 : GridHeader.Text = "Código de Terceiro G"
        GridHeader.Col = 43 : GridHeader.Text = "Nro do processo judicial G"
        GridHeader.Col = 44 : GridHeader.Text = "Código Suspensão G"
        GridHeader.Col = 45 : GridHeader.Text = "Código de Terceiro H"
        GridHeader.Col = 46 : GridHeader.Text = "Nro do processo judicial H"
        GridHeader.Col = 47 : GridHeader.Text = "Código Suspensão H"
        GridHeader.Col = 48 : GridHeader.Text = "Código de Terceiro I"
        GridHeader.Col = 49 : GridHeader.Text = "Nro do processo judicial I"
        GridHeader.Col = 50 : GridHeader.Text = "Código Suspensão I"
        GridHeader.Col = 51 : GridHeader.Text = "Código de Terceiro J"
        GridHeader.Col = 52 : GridHeader.Text = "Nro do processo judicial J"
        GridHeader.Col = 53 : GridHeader.Text = "Código Suspensão J"

        GridHeader.Col = 54 : GridHeader.Text = "Tipo Inscr.Contr."
        GridHeader.Col = 55 : GridHeader.Text = "Inscr.Contratante"
        GridHeader.Col = 56 : GridHeader.Text = "Tipo Inscr.Propr."
        GridHeader.Col = 57 : GridHeader.Text = "Inscr.Proprietário"

        GridHeader.Col = 58 : GridHeader.Text = "Alt.In.Validade"
        GridHeader.Col = 59 : GridHeader.Text = "Alt.Fim Validade"

        GridHeader.Col = 60 : GridHeader.Text = "Nro Recibo"

        ' Columns 61 and 62 get empty headers; GridHeader_Click still reads column 62 as
        ' idChvLotacao.
        GridHeader.Col = 61 : GridHeader.Text = ""
        GridHeader.Col = 62 : GridHeader.Text = ""

    End Sub

    Private Sub Form_Unload(ByRef Cancel As Short) Handles MyBase.Unload
        midEvento = ""
        oEmp = Nothing
    End Sub

    Public WriteOnly Property CR_IdEvento() As String
        Set(ByVal Value As String)
            midEvento = Value
        End Set
    End Property

    Private Sub Form_Activate() Handles MyBase.Activate

        If midEvento <> "" Then
            sCarregaTelaId()
        End If

    End Sub

    Private Sub Form_KeyDown(ByRef KeyCode As Short, ByRef Shift As Short) Handles MyBase.KeyDown

        With GridHeader

            ' Key code 115 is F4: with an empty current cell it triggers Excluir on row 1,
            ' otherwise the grid is passed to GridToXcell under the name S1020.
            If KeyCode = 115 Then
                If Trim(.Text) = "" Then
                    .Col = 0 : .Row = 1
                    CRTBAR1.CR_ClicaBotao(CRToolBar80.crEnumTBBotoes.crtbExcluir)
                    Exit Sub
                End If

                GridToXcell(GridHeader, "S1020")

            End If

        End With

    End Sub

    ''' <summary>
    ''' Loads a single event by id: when a row is found, the list is replaced by one entry built
    ''' like a normal list item, selected, and searched through CmdBusca_Click.
    ''' </summary>
    Private Sub sCarregaTelaId()
        Dim sSQLId As String = ""
        Dim Rst As ADODB.Recordset

        sSQLId = ""
        sSQLId = sSQLId & " SELECT *"
        sSQLId = sSQLId & " FROM ESO_S1020_TAB_LOTACAO"
        ' Single quotes in the id are doubled so the value stays inside the SQL string literal.
        sSQLId = sSQLId & " WHERE IdEvento = '" & Replace(midEvento, "'", "''") & "'"
        Rst = HSIS.BDConexao.Execute(sSQLId)

        If Not Rst.EOF Then
            lstLista.Clear()
            With oEsoS1020
                ' The filial number is formatted with the mask 000#, so filial 7 appears as 0007
                ' in the entry.
                lstLista.AddItem(Rst.Fields("DataGeracao").Value & " - " & Rst.Fields("HoraGeracao").Value & " - " & VBLibrary.VB6Methods.Format6(Rst.Fields("NroFilial").Value, "000#", 0, 0), True)
                lstLista.Selected(0) = True
                CmdBusca_Click()
            End With
        End If
        Rst.Close()

    End Sub

    ''' <summary>
    ''' Rewrites every event of one generation as a new generation stamped with today's date and
    ''' time, using the operation typed in txcampo(5) and the four masked dates, then records one
    ''' audit line.
    ''' </summary>
    Private Function fSalvaColetivoEventosTabela(ByRef DataGeracao As String, ByRef HoraGeracao As String)

        Dim sSQL As String = ""
        Dim RstEvento As ADODB.Recordset
        ' New date and time are taken once, so all events rewritten in one call share the same
        ' generation stamp.
        Dim sDataGeracao As Date = VBLibrary.VB6Methods.Format6(Today, "dd/mm/yyyy", 0, 0)
        Dim sHoraGeracao As String = VBLibrary.VB6Methods.Format6(TimeOfDay, "hh:mm:ss", 0, 0)
        Dim sAuditLaudo As String = ""
        Dim X As Short
        
        sSQL = ""
        sSQL = sSQL & " SELECT * FROM ESO_S1020_TAB_LOTACAO"
        ' The query uses markers that oSQL.CR_Traduz converts to the final SQL; when conversion
        ' fails, error 1019 is shown with the generated text and nothing is saved.
        sSQL = sSQL & " WHERE DataGeracao = @" & DataGeracao
        sSQL = sSQL & " AND HoraGeracao = $[" & HoraGeracao & "]"
        If oSQL.CR_Traduz(sSQL, False) Then
            RstEvento = HSIS.BDConexao.Execute(oSQL.CR_SQLGerado)
        Else
            X = oErr.CR_ExibeErros(1019, oSQL.CR_MsgErro & vbNewLine & oSQL.CR_SQLGerado, 16, "Método: MontaSet", 0)
            Exit Function
        End If

        If Not RstEvento.EOF Then

            With oEsoS1020

                ' Only the first row's operation is compared: if it already equals the typed one,
                ' no event is rewritten and no audit is written, but the list is still reloaded
                ' and the fields cleared.
                If RstEvento.Fields("Operacao").Value <> txcampo(5).Text Then
                    Do While Not RstEvento.EOF
                        .idEvento = RstEvento.Fields("idEvento").Value
                        ' Each event is first reloaded by its old id so fields not overwritten
                        ' below keep their stored values.
                        .MontaSetID()
                        .DataGeracao = sDataGeracao
                        .HoraGeracao = sHoraGeracao
                        ' Recibo and export flag are emptied because the rewritten event counts as
                        ' not yet sent.
                        .nroRecibo = ""
                        .Exportado = ""
                        .Operacao = txcampo(5).Text
                        .dtIniValidade = txeCampo(0).FormattedText
                        .dtFimValidade = txeCampo(1).FormattedText
                        .dtIniNovaValidadeAlt = txeCampo(2).FormattedText
                        .dtFimNovaValidadeAlt = txeCampo(3).FormattedText
                        ' A new id is derived from the inscription type, number and the row's
                        ' Evento value before Salva(1) stores the record.
                        .idEvento = oModObj.CR_f77GetIdEvento(.tpInscricao, .nrInscricao, VBLibrary.VB6SpecialMethods.ByVal6(RstEvento.Fields("Evento").Value))
                        .Salva(1)
                        RstEvento.MoveNext()
                    Loop
                    ' The audit text reuses the values left in oEsoS1020 by the last rewritten
                    ' row; each date is appended only when not empty.
                    sAuditLaudo = ""
                    sAuditLaudo = sAuditLaudo & "S1020 "
                    sAuditLaudo = sAuditLaudo & "Alteração Coletiva "
                    sAuditLaudo = sAuditLaudo & .DataGeracao & " - " & .HoraGeracao & " Operação: " & .Operacao
                    If .dtIniValidade <> "" Then
                        sAuditLaudo = sAuditLaudo & " dtIniValidade: " & .dtIniValidade
                    End If
                    If .dtFimValidade <> "" Then
                        sAuditLaudo = sAuditLaudo & " dtFimValidade: " & .dtFimValidade
                    End If
                    If .dtIniNovaValidadeAlt <> "" Then
                        sAuditLaudo = sAuditLaudo & " dtIniNovaValidadeAlt: " & .dtIniNovaValidadeAlt
                    End If
                    If .dtFimNovaValidadeAlt <> "" Then
                        sAuditLaudo = sAuditLaudo & " dtFimNovaValidadeAlt: " & .dtFimNovaValidadeAlt
                    End If
                    oAudit.CR_Registra(sAuditLaudo)
                End If

            End With
            ' Reload and clearing happen whenever the generation has rows, whether or not anything
            ' was rewritten.
            sCarregaLista()
            sLimpaCampos()
        End If
        RstEvento.Close()
        
    End Function

    <System.Diagnostics.DebuggerNonUserCode()> _
    Public Sub New()
        InitializeComponents()
    End Sub

    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub InitializeComponents()
        MyBase.ObjectIsInitializing = True
        InitializeComponent()
        Label1 = New VBLibrary.VB6ControlArray(Of VBLibrary.VB6Label)(New VBLibrary.VB6Label() {Label1_000, Label1_008, Label1_007})
        txcampo = New VBLibrary.VB6ControlArray(Of VBLibrary.VB6TextBox)(New VBLibrary.VB6TextBox() {txcampo_013, txcampo_012, txcampo_014, txcampo_007, txcampo_006, txcampo_005, txcampo_004, txcampo_010, txcampo_011, txcampo_009, txcampo_008, txcampo_003, txcampo_002, txcampo_001, txcampo_000})
        optAlteracao = New VBLibrary.VB6ControlArray(Of VBLibrary.VB6OptionButton)(New VBLibrary.VB6OptionButton() {optAlteracao_001, optAlteracao_000})
        txeCampo = New VBLibrary.VB6ControlArray(Of VBLibrary.VB6MaskEdBox)(New VBLibrary.VB6MaskEdBox() {txeCampo_002, txeCampo_003, txeCampo_000, txeCampo_001})
        MyBase.ObjectIsInitializing = False
    End Sub

    'Descartar substituições de formulário para limpar a lista de componentes.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            ' Disposes designer components only on an explicit dispose, and the Finally block
            ' makes sure the base form is always disposed.
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub
End Class
