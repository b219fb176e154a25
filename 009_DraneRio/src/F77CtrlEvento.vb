' Shows eSocial event-generation control records in an upper grid and the matching log records in
' a lower grid. Exibe builds both grids' headers and loads both grids, and the upper grid's load
' leaves its last row's code, date and competence month in pCodEvento, pDtEvento and pMesComp. The
' lower grid is then filtered by those three values, so a click on an upper row or the log button
' reloads it. fLoading is set while either grid loads so that click handlers ignore events raised
' by DoEvents6 mid-load. sBuscaNome shares scodEvento and sNomeEvento with both loaders to turn an
' event code into its display name.
Imports VBLibrary

Friend Class F77CtrlEvento
    Inherits VBLibrary.VB6Form

#Region "Arquivo F77CtrlEvento - Implementa as funcionalidades de:Controle de Geração de Eventos eSocial"
    '==============================================================
    'Documentação
    '==============================================================
    'Campo Situacao
    '0 -Evento Pendente
    '1 -Evento Gerado
    '==============================================================
#End Region

#Region "Declaração das Variáveis Globais"
    Private Report1 As CRRelMgr80.CRGerenciadorRelatorios
    ''' <summary>
    ''' Collection object whose Carrega fills ContrGerEventos, the source of the upper grid.
    ''' </summary>
    Private oCadEvenExecuta As New o77CadContrGerEvento
    ''' <summary>
    ''' Collection object whose Carrega fills ContrGerEventosLog, the source of the lower grid.
    ''' </summary>
    Private oCadEven As New o77CadContrGerEventoLog
    ''' <summary>
    ''' Used as the For Each variable in sCarregaGrade, so it holds the record being written to the
    ''' current upper-grid row.
    ''' </summary>
    Private oEvenExec As New o77ContrGerEvento
    Private oEvento As New o77ContrGerEventoLog
    Private Evento As o77ContrGerEventoLog
    ''' <summary>
    ''' True while a grid loads; grGrid_Click and cmdExibeLog_Click return at once while it is set,
    ''' because DoEvents6 in the loaders can dispatch their clicks before the load ends.
    ''' </summary>
    Private fLoading As Boolean
    ''' <summary>
    ''' Starts as the selection-mode flag from Exibe and is cleared once either grid loads at least
    ''' one row.
    ''' </summary>
    Private fModoExibe As Boolean
    Private fModoSelecao As Boolean
    ''' <summary>
    ''' Filter for the lower grid: set by grGrid_Click from the clicked row, or left by
    ''' sCarregaGrade as the code of the last row it wrote.
    ''' </summary>
    Private pCodEvento As String = ""
    ''' <summary>
    ''' Held as Object because it receives both a grid cell's text and the record's DtEvento.
    ''' </summary>
    Private pDtEvento As Object
    ''' <summary>
    ''' Input and output of sBuscaNome: the loaders set scodEvento, call it, and then read
    ''' sNomeEvento.
    ''' </summary>
    Private scodEvento As String = ""
    Private sNomeEvento As String = ""
    ''' <summary>
    ''' Competence month read from hidden column 10 of the upper grid and passed to the log query.
    ''' </summary>
    Private pMesComp As Integer
    Private lsUsrPrivInd As String = ""

#End Region

#Region "Métodos Friend 'Públicos'"

    ''' <summary>
    ''' Forwards the title flag to the toolbar without reloading anything.
    ''' </summary>
    Public Sub MostraTituloTBar(ByVal Mostra As Boolean)
        CRTBAR1.CR_MostraTitulo(Mostra)
    End Sub

    ''' <summary>
    ''' Sets up the toolbar, builds both grid headers, loads both grids and shows the form; pCodigo
    ''' is not read here.
    ''' </summary>
    Public Sub Exibe(ByVal ModoSelecao As Boolean, ByVal pCodigo As Short)

        Me.CRTBAR1.CR_PermiteSelecao = ModoSelecao
        Me.CRTBAR1.CR_MostraTitulo(CR77LibLogin.HSIS.MostraTituloTBar)
        Me.CRTBAR1.CR_SetBarra("0")
        Me.fModoSelecao = ModoSelecao
        Me.fModoExibe = ModoSelecao

        ' Redraw is kept off while eleven header cells are written, then turned back on.
        Me.grGrid.Redraw = False
        Me.grGrid2.Redraw = False

        With grGrid
            .Cols = 11 : .Row = 0
            .Col = 0 : .ColWidth(0) = 800 : .ColAlignment(0) = MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom : .Text = "Código"
            .Col = 1 : .ColWidth(1) = 4000 : .ColAlignment(1) = MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter : .Text = "Nome"
            .Col = 2 : .ColWidth(2) = 1000 : .ColAlignment(2) = MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom : .Text = "Dt.Evento"
            .Col = 3 : .ColWidth(3) = 800 : .ColAlignment(3) = MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom : .Text = "Hr.Evento"
            .Col = 4 : .ColWidth(4) = 700 : .ColAlignment(4) = MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom : .Text = "Nr.Seq"
            .Col = 5 : .ColWidth(5) = 1000 : .ColAlignment(5) = MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom : .Text = "Pendente"
            .Col = 6 : .ColWidth(6) = 1000 : .ColAlignment(6) = MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom : .Text = "Dt.Execução"
            .Col = 7 : .ColWidth(7) = 800 : .ColAlignment(7) = MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom : .Text = "Hr.Exec"
            .Col = 8 : .ColWidth(8) = 1000 : .ColAlignment(8) = MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom : .Text = "Nr.Seq Exec"
            .Col = 9 : .ColWidth(9) = 2730 : .ColAlignment(9) = MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom : .Text = "Cod.Usuário"
            ' Zero width hides this column; sCarregaGrade stores MesCompet in it and grGrid_Click
            ' reads it back as pMesComp.
            .Col = 10 : .ColWidth(10) = 0 : .Text = ""
        End With
        With grGrid2
            .Cols = 11 : .Row = 0
            .Col = 0 : .ColWidth(0) = 800 : .ColAlignment(0) = MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom : .Text = "Codigo"
            .Col = 1 : .ColWidth(1) = 4000 : .ColAlignment(1) = MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter : .Text = "Nome"
            .Col = 2 : .ColWidth(2) = 1000 : .ColAlignment(2) = MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom : .Text = "Dt.Evento"
            .Col = 3 : .ColWidth(3) = 800 : .ColAlignment(3) = MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom : .Text = "Hr.Evento"
            .Col = 4 : .ColWidth(4) = 700 : .ColAlignment(4) = MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom : .Text = "Nr.Seq"
            .Col = 5 : .ColWidth(5) = 1000 : .ColAlignment(5) = MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom : .Text = "Pendente"
            .Col = 6 : .ColWidth(6) = 1000 : .ColAlignment(6) = MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom : .Text = "Dt.Execução"
            .Col = 7 : .ColWidth(7) = 800 : .ColAlignment(7) = MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom : .Text = "Hr.Exec"
            .Col = 8 : .ColWidth(8) = 1000 : .ColAlignment(8) = MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom : .Text = "Nr.Seq Log"
            .Col = 9 : .ColWidth(9) = 2730 : .ColAlignment(9) = MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom : .Text = "Cod.Usuário"
            .Col = 10 : .ColWidth(10) = 0 : .Text = ""
        End With
        Me.grGrid.Redraw = True
        Me.grGrid2.Redraw = True
        ' Clears the filters so that the first upper-grid load passes an empty event code to
        ' Carrega.
        pCodEvento = ""
        pDtEvento = ""
        ' Order matters: sCarregaGrade leaves the last row's code, date and month in the filter
        ' fields, and sCarregaGrade2 then loads the log for that row.
        sCarregaGrade()
        sCarregaGrade2()
        ' Mode 0 shows the form modeless.
        Me.Show(0, Nothing)
    End Sub

#End Region

#Region "Métodos Private 'Ocultos'"
    Private Sub cmdExibeLog_Click() Handles cmdExibeLog.Click
        If Me.fLoading Then Exit Sub

        ' A blank competence is accepted; a non-numeric one shows message 24 and returns focus to
        ' the box without reloading.
        If Trim(txCompRet.Text) <> "" And Not VB6Methods.IsNumeric6(txCompRet.Text) Then
            CR77Lib.oErr.CR_Msg(24, 16, "Crítica")
            txCompRet.SetFocus()
            Exit Sub
        End If

        Call sCarregaGrade2()

    End Sub

    ''' <summary>
    ''' Only the exit key acts; the other listed keys match a Case with no statements.
    ''' </summary>
    Private Sub CRTBAR1_Clicado(ByVal Button As VBLibrary.VB6Button) Handles CRTBAR1.Clicado
        On Error GoTo erro_Renamed
        On Error GoTo erro_Renamed

        With Button
            Select Case .Key
                Case "SAI"
                    Me.Close()
                    Exit Sub

                Case "SELECT", "EDITA", "SALVA", "CANCELA"
            End Select

        End With
' Both the normal path and the error path end here and reset the mouse pointer.
saida:
        Me.MousePointer = VBRUN.MousePointerConstants.vbDefault
        Exit Sub
erro_Renamed:
        Resume saida
    End Sub

    ''' <summary>
    ''' Refills the upper grid from oCadEvenExecuta, one row per record, with the event name in
    ''' column 1 and the competence month hidden in column 10.
    ''' </summary>
    Private Sub sCarregaGrade()
        Dim iCont As Short
        On Error GoTo erro_Renamed

        Dim lIx As Short

        Me.MousePointer = VBRUN.MousePointerConstants.vbHourglass
        Me.grGrid.Redraw = False
        Me.fLoading = True
        With Me.grGrid
            ' Rows = 1 clears old data, then the grid is padded with blank rows to fill its height
            ' at 230 per row, for example a height of 4600 gives 20 rows, the header plus 19
            ' blanks.
            .Cols = 11
            .Rows = 1
            .Rows = CInt(.Height / 230)
        End With

        lIx = 0

        With Me.oCadEvenExecuta
            ' The third argument is fixed at 0, and pCodEvento is empty when called from Exibe.
            .Carrega(CR77LibLogin.HSIS.CodEmpresa, pCodEvento, 0)

            For Each Me.oEvenExec In .ContrGerEventos
                lIx = lIx + 1
                With Me.grGrid
                    ' Grows the grid one row at a time once the records outnumber the padding
                    ' rows; with 20 rows the 20th record sets Rows to 21.
                    If lIx > .Rows - 1 Then
                        .Rows = lIx + 1
                    End If
                    .Row = lIx
                    .Col = 0 : .CellAlignment = MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom : .Text = Me.oEvenExec.CodEvento
                    .Col = 1 : .CellAlignment = MSFlexGridLib.AlignmentSettings.flexAlignLeftBottom
                    scodEvento = Me.oEvenExec.CodEvento
                    ' sBuscaNome leaves fLoading and the pointer as they are while rows load.
                    Call sBuscaNome()
                    .Text = sNomeEvento
                    .Col = 2 : .CellAlignment = MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom : .Text = Me.oEvenExec.DtEvento
                    .Col = 3 : .CellAlignment = MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom : .Text = Me.oEvenExec.HrEvento
                    .Col = 4 : .CellAlignment = MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom : .Text = Me.oEvenExec.NrSeq
                    .Col = 5 : .CellAlignment = MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom
                    ' Situacao 0 shows as pending with columns 0 to 9 given a highlight
                    ' background; any other value shows "Não" with no highlight.
                    If Me.oEvenExec.Situacao = 0 Then
                        .Text = "Sim"
                        For iCont = 0 To 9
                            .Col = iCont : .CellBackColor = VB6Support.FromOleColor6(&HFFFF)
                        Next
                    Else
                        .Text = "Não"
                    End If
                    .Col = 6 : .CellAlignment = MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom : .Text = Me.oEvenExec.DtExecucao
                    .Col = 7 : .CellAlignment = MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom : .Text = Me.oEvenExec.HrExecucao
                    .Col = 8 : .CellAlignment = MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom : .Text = Me.oEvenExec.NrSeqExecucao
                    .Col = 9 : .CellAlignment = MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom : .Text = Me.oEvenExec.CodUsuario
                    ' Written to the hidden column so a later click can recover the competence
                    ' month of this row.
                    .Col = 10 : .Text = Me.oEvenExec.MesCompet

                    ' Overwritten on each row, so after the loop these hold the values of the last
                    ' record loaded.
                    pCodEvento = Me.oEvenExec.CodEvento
                    pDtEvento = Me.oEvenExec.DtEvento
                    pMesComp = Me.oEvenExec.MesCompet

                End With
                VB6Methods.DoEvents6()

            Next
        End With
        ' fModoExibe is only cleared here, never set back to True.
        If lIx > 0 Then
            Me.fModoExibe = False
        End If

' Runs after both success and error so that fLoading is cleared and Redraw restored even when
' Carrega or a row write fails.
saida:

        Me.fLoading = False
        Me.grGrid.Redraw = True
        Me.MousePointer = VBRUN.MousePointerConstants.vbDefault
        Exit Sub
erro_Renamed:
        Me.grGrid.Redraw = True
        Resume saida
    End Sub

    Private Sub Form_Load() Handles MyBase.Load

        ' Uses the main MDI window's icon.
        Me.Icon = CR77LibView.FMDI.Icon

        ' Creates the report manager and sets its preview title.
        Me.Report1 = New CRRelMgr80.CRGerenciadorRelatorios
        CR_s77SetRPreviewDim(Me.Report1, "Cadastro de Eventos")

        Me.Left = 100
        Me.Top = 100

        ' Stores this user's privilege string for the event-control screen.
        Me.lsUsrPrivInd = L_LIB.P_Priv.CtrlGerEv

        ' Both collection objects take the session's database class and connection, which their
        ' Carrega calls in the grid loaders depend on.
        With Me.oCadEvenExecuta
            .BDClasse = CR77LibLogin.HSIS.BDClasse
            .BDConexao = CR77LibLogin.HSIS.BDConexao
        End With
        With Me.oCadEven
            .BDClasse = CR77LibLogin.HSIS.BDClasse
            .BDConexao = CR77LibLogin.HSIS.BDConexao
        End With

        Me.CRTBAR1.CR_SetBarra("0")
    End Sub

    ''' <summary>
    ''' Releases the upper grid's collection and current record; errors during teardown are ignored.
    ''' </summary>
    Private Sub Form_Unload(ByRef Cancel As Short) Handles MyBase.Unload

        On Error Resume Next

        oCadEvenExecuta = Nothing
        oEvenExec = Nothing
    End Sub

    ''' <summary>
    ''' Selects the clicked upper row as the log filter and reloads the lower grid.
    ''' </summary>
    Private Sub grGrid_Click() Handles grGrid.Click
        If Me.fLoading Then Exit Sub

        With grGrid
            ' Reads the row under RowSel through column 0 to tell data rows from blank padding
            ' rows.
            .Col = 0 : .Row = .RowSel
            ' On a padding row the filters keep their previous values, so the lower grid reloads
            ' with the last row chosen.
            If .Text = "" Then
                .ColSel = 1
            Else
                .Col = 0 : pCodEvento = grGrid.Text
                .Col = 2 : pDtEvento = grGrid.Text
                ' Takes the competence month from the hidden column 10; the cell text is converted
                ' on assignment to the Integer field.
                grGrid.Col = 10 : pMesComp = grGrid.Text
                grGrid.Col = 0
            End If
            Call sCarregaGrade2()
            ' Extends the selection across every column so the whole row appears selected.
            .ColSel = .Cols - 1

        End With

    End Sub


    ''' <summary>
    ''' Refills the lower grid with log records filtered by company, pCodEvento, pMesComp, the
    ''' competence in txCompRet and pDtEvento.
    ''' </summary>
    Private Sub sCarregaGrade2()
        Dim lIx As Short
        On Error GoTo erro_Renamed

        Me.MousePointer = VBRUN.MousePointerConstants.vbHourglass
        Me.grGrid2.Redraw = False
        Me.fLoading = True

        With Me.grGrid2
            ' Set to ten columns, so a reload drops the hidden eleventh column that Exibe gave
            ' this grid.
            .Cols = 10
            .Rows = 1
            .Rows = CInt(.Height / 230)
        End With
        lIx = 0


        With Me.oCadEven
            ' Val takes the leading numeric part of the competence box; cmdExibeLog_Click checks
            ' the box, but Exibe and grGrid_Click call this without checking.
            .Carrega(CR77LibLogin.HSIS.CodEmpresa, pCodEvento, pMesComp, Val(txCompRet.Text), pDtEvento)
            For Each Me.oEvento In .ContrGerEventosLog
                lIx = lIx + 1
                With Me.grGrid2
                    If lIx > .Rows - 1 Then
                        .Rows = lIx + 1
                    End If
                    .Row = lIx
                    .Col = 0 : .CellAlignment = MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom : .Text = Me.oEvento.CodEvento
                    .Col = 1 : .CellAlignment = MSFlexGridLib.AlignmentSettings.flexAlignLeftBottom
                    scodEvento = Me.oEvento.CodEvento
                    Call sBuscaNome()
                    .Text = sNomeEvento
                    .Col = 2 : .CellAlignment = MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom : .Text = Me.oEvento.DtEvento
                    .Col = 3 : .CellAlignment = MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom : .Text = Me.oEvento.HrEvento
                    .Col = 4 : .CellAlignment = MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom : .Text = Me.oEvento.NrSeq
                    .Col = 5 : .CellAlignment = MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom
                    ' Same pending rule as the upper grid, but log rows get no highlight.
                    If Me.oEvento.Situacao = 0 Then
                        .Text = "Sim"

                    Else
                        .Text = "Não"
                    End If
                    .Col = 6 : .CellAlignment = MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom : .Text = Me.oEvento.DtExecucao
                    .Col = 7 : .CellAlignment = MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom : .Text = Me.oEvento.HrExecucao
                    ' Column 8 shows the log's own sequence number, as the header in Exibe says.
                    .Col = 8 : .CellAlignment = MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom : .Text = Me.oEvento.NrSeqLog
                    .Col = 9 : .CellAlignment = MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom : .Text = Me.oEvento.CodUsuario

                End With
                ' Lets the form process messages between rows; fLoading stays set so clicks raised
                ' now are ignored.
                VB6Methods.DoEvents6()
            Next
        End With

        If lIx > 0 Then
            Me.fModoExibe = False
        End If
' Reached on success or after an error, clearing fLoading and restoring the pointer and Redraw.
saida:
        Me.fLoading = False
        Me.MousePointer = VBRUN.MousePointerConstants.vbDefault
        Me.grGrid2.Redraw = True
        Exit Sub
erro_Renamed:
        Me.grGrid2.Redraw = True
        Resume saida
        Resume
    End Sub

    ''' <summary>
    ''' Maps scodEvento to the display name in sNomeEvento. An unlisted code leaves sNomeEvento
    ''' blank.
    ''' </summary>
    Private Sub sBuscaNome()

        On Error GoTo erro_Renamed

        sNomeEvento = ""
        ' Matches whole code strings; for example "S-2200" gives "Admissão de Trabalhador" and a
        ' code with no Case stays blank.
        Select Case scodEvento
            Case "S-1000"
                sNomeEvento = "Informações do Empregador/Contribuinte"
            Case "S-1005"
                sNomeEvento = "Tabela de Estabelecimentos, Obras ou Unidades de Órgãos Públicos"
            Case "S-1010"
                sNomeEvento = "Tabela de Rubricas"
            Case "S-1020"
                sNomeEvento = "Tabela de Lotações Tributárias"
            Case "S-1030"
                sNomeEvento = "Tabela de Cargos/Empregos Públicos"
            Case "S-1035"
                sNomeEvento = "Tabela de Carreiras Públicas"
            Case "S-1040"
                sNomeEvento = "Tabela de Funções/Cargos em Comissão"
            Case "S-1050"
                sNomeEvento = "Tabela de Horários/Turnos de Trabalho"
            Case "S-1060"
                sNomeEvento = "Tabela de Ambientes de Trabalho"
            Case "S-1070"
                sNomeEvento = "Tabela de Processos AdministrEvenos/Judiciais"
            Case "S-1080"
                sNomeEvento = "Tabela de Operadores Portuários"
            Case "S-1200"
                sNomeEvento = "Remuneração de trabalhador vinculado ao Regime Geral de Previd. Social"
            Case "S-1202"
                sNomeEvento = "Remuneração de servidor vinculado a Regime Próprio de Previd. Social"
            Case "S-1207"
                sNomeEvento = "Benefícios previdenciários - RPPS"
            Case "S-1210"
                sNomeEvento = "Pagamentos de Rendimentos do Trabalho"
            Case "S-1250"
                sNomeEvento = "Aquisição de Produção Rural"
            Case "S-1260"
                sNomeEvento = "Comercialização da Produção Rural Pessoa Física"
            Case "S-1270"
                sNomeEvento = "Contratação de Trabalhadores Avulsos Não Portuários"
            Case "S-1280"
                sNomeEvento = "Informações Complementares aos Eventos Periódicos"
            Case "S-1295"
                sNomeEvento = "Solicitação de Totalização para Pagamento em Contingência"
            Case "S-1298"
                sNomeEvento = "Reabertura dos Eventos Periódicos"
            Case "S-1299"
                sNomeEvento = "Fechamento dos Eventos Periódicos"
            Case "S-1300"
                sNomeEvento = "Contribuição Sindical Patronal"
            Case "S-2190"
                sNomeEvento = "Admissão de Trabalhador - Registro Preliminar"
            Case "S-2200"
                sNomeEvento = "Admissão de Trabalhador"
            Case "S-2205"
                sNomeEvento = "Alteração de Dados Cadastrais do Trabalhador"
            Case "S-2206"
                sNomeEvento = "Alteração de Contrato de Trabalho"
            Case "S-2210"
                sNomeEvento = "Comunicação de Acidente de Trabalho"
            Case "S-2220"
                sNomeEvento = "Monitoramento da Saúde do Trabalhador"
            Case "S-2230"
                sNomeEvento = "Afastamento Temporário"
            Case "S-2240"
                sNomeEvento = "Condições Ambientais do Trabalho - Fatores de Risco"
            Case "S-2241"
                sNomeEvento = "Insalubridade, Periculosidade e Aposentadoria Especial"
            Case "S-2250"
                sNomeEvento = "Aviso Prévio"
            Case "S-2260"
                sNomeEvento = "Convocação para Trabalho Intermitente"
            Case "S-2298"
                sNomeEvento = "Reintegração"
            Case "S-2299"
                sNomeEvento = "Desligamento"
            Case "S-2300"
                sNomeEvento = "Trabalhador Sem Vínculo de Emprego/Estatutário - Início"
            Case "S-2306"
                sNomeEvento = "Trabalhador Sem Vínculo de Emprego/Estatutário - Alteração Contratual"
            Case "S-2399"
                sNomeEvento = "Trabalhador Sem Vínculo de Emprego/Estatutário - Término"
            Case "S-2400"
                sNomeEvento = "Cadastro de Benefícios Previdenciários - RPPS"
            Case "S-3000"
                sNomeEvento = "Exclusão de eventos"
            Case "S-5001"
                sNomeEvento = "Informações das contribuições sociais por trabalhador"
            Case "S-5002"
                sNomeEvento = "Imposto de Renda Retido na Fonte"
            Case "S-5011"
                sNomeEvento = "Informações das contribuições sociais consolidadas por contribuinte"
            Case "S-5012"
                sNomeEvento = "Informações do IRRF consolidadas por contribuinte"
        End Select
        Exit Sub

' Runs only after an error, clearing fLoading and resetting the pointer.
saida:
        fLoading = False
        Me.MousePointer = VBRUN.MousePointerConstants.vbDefault
        Exit Sub

erro_Renamed:
        Resume saida

    End Sub

    ''' <summary>
    ''' Only widens the selection to the whole clicked row; it reloads nothing and does not check
    ''' fLoading.
    ''' </summary>
    Private Sub grGrid2_Click() Handles grGrid2.Click

        With grGrid2
            .Col = 0 : .Row = .RowSel
            .ColSel = .Cols - 1
        End With

    End Sub

#End Region

End Class
