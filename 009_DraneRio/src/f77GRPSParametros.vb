' Maintains the numbered parameters of a GPS code. The user picks the code from a picklist, and
' the parameters appear in a three-column grid; toolbar buttons add, edit or delete them. Once the
' picklist fills the code and name boxes, sMostraGrid reloads the grid through the shared oParGrp
' object for the current company and code. Inclusion and editing open a modal edit form and then
' read module-level values (P_CodRetorno, P_grpNroSeql, P_grpNomeParam, P_grpContParam).
' Double-clicking a row fills those values before pressing the toolbar's alter button. Saving
' parameter 120 or 100 also rewrites parameter 110 or 90 from the process type linked to the saved
' content, and deleting any of these four deletes its partner as well.
Imports VBLibrary
Imports VB = Microsoft.VisualBasic

Friend Class f77GRPSParametros
    Inherits VBLibrary.VB6Form
    ''' <summary>
    ''' One parameter object is reused for listing, saving and deleting. Each path below sets
    ''' company, GPS code and sequence again before calling it, so key values from an earlier
    ''' operation are not relied on.
    ''' </summary>
    Dim oParGrp As New oParamGrp
    Dim lsUsrPrivInd As String = ""

    <System.Diagnostics.DebuggerNonUserCode()> _
    Public Sub New()
        MyBase.New()
        InitializeComponents()
    End Sub

    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub InitializeComponents()
        Me.ObjectIsInitializing = True
        InitializeComponent()
        cmdPList = New VBLibrary.VB6ControlArray(Of VBLibrary.VB6CommandButton)(New VBLibrary.VB6CommandButton() {cmdPList_000})
        Me.ObjectIsInitializing = False
    End Sub

    ''' <summary>
    ''' Configures and opens the picklist that lists GPS codes and names for the current company.
    ''' The chosen values come back in PL1_Change, which fills the text boxes and reloads the grid.
    ''' </summary>
    Private Sub cmdPlist_Click(ByRef Index As Short)

        With PL1
            .DBConexao = HSIS.BDConexao
            .DBClasse = HSIS.BDClasse
            .Tipo = CRPLst80.crEnumTipoPickList.crPL_Padrao
            .Tipo = CRPLst80.crEnumTipoPickList.crPL_Padrao
            .Titulo = "Gps"
            .Campo1 = "grpCodGRPS"
            .Campo2 = "grpDenominacao"
            ' The filter is built by concatenation, with single quotes doubled so a company code
            ' such as O'X becomes 'O''X' inside the literal.
            .Sql = "GPRS WHERE grpCodEmpresa='" & Replace(HSIS.CodEmpresa, "'", "''") & "'"
            .SqlOrdCod = "ORDER BY grpCodGRPS ASC"
            .Ativa()
        End With
    End Sub


    Private Sub CRTBAR1_Clicado(ByVal button As VBLibrary.VB6Button) Handles CRTBAR1.Clicado

        ' Any runtime error jumps to TrataErro, which shows it and resumes at Saida so the
        ' hourglass cursor is always restored.
        On Error GoTo TrataErro

        Dim lsSQL As String = ""
        Dim lrsProcesso As ADODB.Recordset

        Select Case button.Key
            Case "SAI"
                Me.Close()
            Case "INCLUI"
                ' When the privilege check fails, nothing is saved and the handler leaves through
                ' Saida.
                If CR_f76ChecaUsrPriv(P_Priv.CadGRPS, E_Privilegio.cadInclusao, 0) = False Then
                    GoTo Saida
                End If

                ' A GPS code must be chosen first, because every saved parameter is keyed by the
                ' code in txCodGrp.
                If Trim(txCodGrp.Text) = "" Then
                    MsgBox6("Informe o código de GPS!", VB.MsgBoxStyle.Information, "Crítica")
                    cmdPList(0).SetFocus()
                    GoTo Saida
                End If

                ' The mode is set before the edit form opens: 1 here for inclusion, 0 in the EDITA
                ' branch.
                P_ModoOperacao = 1
                Me.MousePointer = VBRUN.MousePointerConstants.vbHourglass

                ' The form is shown modally, so the lines below run only after it closes and has
                ' set the shared P_ values.
                f77GRPSParametroEdita.Show(1, Nothing)

                DoEvents6()
                Me.Refresh()

                'Verifica se usuário cancelou
                If P_CodRetorno <> 0 Then
                    With oParGrp
                        .GrpCodEmpresa = HSIS.CodEmpresa
                        .GrpCodGRPS = Val(txCodGrp.Text)
                        .GrpNroSequencial = P_grpNroSeql
                        .GrpNomeParametro = P_grpNomeParam
                        .GrpConteudoParametro = P_grpContParam
                        ' The key is looked up before Salva(1) stores the values entered in the
                        ' dialog.
                        .BuscaChave()
                        .Salva(1)
                        ' Above 2 shows the error message and 0 records the audit entry and
                        ' restores the toolbar; 1 and 2 do neither.
                        If .Retorno > 2 Then
                            oErr.CR_Msg(.Retorno, VB.MsgBoxStyle.Critical, "Salva")
                        ElseIf .Retorno = 0 Then
                            oAudit.CR_Registra("Parâm. GRPS/Inclui/GRPS: " & txCodGrp.Text & "/Param.: " & CStr(P_grpNroSeql))
                            Call CRTBAR1.CR_ClicaBotao(CRToolBar80.crEnumTBBotoes.tbRestaura)
                        End If
                        ' These two notifications run after every confirmed save, whatever Retorno
                        ' ended as.
                        CR77Lib.oModObj.CR_f77CtrGerEventoAlt("S-1005")
                        CR77Lib.oModObj.CR_f77CtrGerEventoAlt("S-1020")
                        'Grava automaticamente o parâmetro nº 110 em conformidade com o parâmetro nº 120.
                        If P_grpNroSeql = 120 Then
                            lsSQL = "SELECT eprTpProcesso FROM ESO_PROCESSO_ESOCIAL "
                            lsSQL = lsSQL & " WHERE eprCodEmpresa = '" & Replace(HSIS.CodEmpresa, "'", "''") & "'"
                            lsSQL = lsSQL & " AND eprNrProcesso  = '" & Replace(P_grpContParam, "'", "''") & "'"

                            ' The process is found by its number, which is the content just saved
                            ' in parameter 120.
                            lrsProcesso = HSIS.BDConexao.Execute(lsSQL)
                            If Not lrsProcesso.EOF Then
                                .GrpCodEmpresa = HSIS.CodEmpresa
                                .GrpCodGRPS = Val(txCodGrp.Text)
                                .GrpNroSequencial = 110
                                ' The old 110 row is deleted before saving the new one. If no
                                ' process row matches, 110 is left as it was.
                                .Exclui()
                                .GrpNomeParametro = "FAP - Tipo Processo"
                                ' A process type of 2 stores "J"; any other type, for example 1,
                                ' stores "A".
                                .GrpConteudoParametro = If(lrsProcesso.Fields("eprTpProcesso").Value = 2, "J", "A")
                                .Salva(1)
                            End If
                            lrsProcesso.Close()
                        End If
                        '---------------------------------------------------------------
                        'Grava automaticamente o parâmetro nº 90 em conformidade com o parâmetro nº 100.
                        If P_grpNroSeql = 100 Then
                            lsSQL = "SELECT eprTpProcesso FROM ESO_PROCESSO_ESOCIAL "
                            lsSQL = lsSQL & " WHERE eprCodEmpresa = '" & Replace(HSIS.CodEmpresa, "'", "''") & "'"
                            lsSQL = lsSQL & " AND eprNrProcesso  = '" & Replace(P_grpContParam, "'", "''") & "'"

                            lrsProcesso = HSIS.BDConexao.Execute(lsSQL)
                            If Not lrsProcesso.EOF Then
                                .GrpCodEmpresa = HSIS.CodEmpresa
                                .GrpCodGRPS = Val(txCodGrp.Text)
                                .GrpNroSequencial = 90
                                .Exclui()
                                .GrpNomeParametro = "RAT - Tipo Processo"
                                .GrpConteudoParametro = If(lrsProcesso.Fields("eprTpProcesso").Value = 2, "J", "A")
                                .Salva(1)
                            End If
                            lrsProcesso.Close()
                        End If
                        '---------------------------------------------------------------------
                    End With
                End If
                ' The grid is reloaded whether the dialog was confirmed or cancelled.
                Call sMostraGrid()
            Case "EDITA"
                If CR_f76ChecaUsrPriv(P_Priv.CadGRPS, E_Privilegio.cadInclusao, 0) = False Then
                    GoTo Saida
                End If
                P_ModoOperacao = 0
                Me.MousePointer = VBRUN.MousePointerConstants.vbHourglass

                'Não permite alterar os parâmetros 110 e 90. Eles ficam atrelados aos parâmetros 120/100 de contribuição social.
                grCot.Col = 0
                ' A blank first column means the current row holds no parameter, so there is
                ' nothing to edit.
                If Trim(grCot.Text) = "" Then GoTo Saida

                Me.MousePointer = VBRUN.MousePointerConstants.vbHourglass
                ' The three grid cells of the selected row are copied into the shared values the
                ' edit form works on.
                P_grpNroSeql = grCot.Text
                grCot.Col = 1
                P_grpNomeParam = grCot.Text
                grCot.Col = 2
                P_grpContParam = grCot.Text

                ' Parameters 110 and 90 are derived from 120 and 100, so direct editing is refused
                ' and the cursor reset here.
                If P_grpNroSeql = 110 Then
                    Call MsgBox6("O parâmetro nº 110 FAP - Tipo de Processo é preenchido automáticamente", VB.MsgBoxStyle.Information)
                    Me.MousePointer = VBRUN.MousePointerConstants.vbDefault
                    GoTo Saida

                ElseIf P_grpNroSeql = 90 Then
                    Call MsgBox6("O parâmetro nº 90 RAT - Tipo de Processo é preenchido automáticamente", VB.MsgBoxStyle.Information)
                    Me.MousePointer = VBRUN.MousePointerConstants.vbDefault
                    GoTo Saida

                Else
                    f77GRPSParametroEdita.Show(1, Nothing)
                    DoEvents6()
                    Me.Refresh()

                    'Verifica se usuário cancelou
                    If P_CodRetorno <> 0 Then
                        With oParGrp
                            .GrpCodEmpresa = HSIS.CodEmpresa
                            .GrpCodGRPS = Val(txCodGrp.Text)
                            .GrpNroSequencial = P_grpNroSeql
                            .GrpNomeParametro = P_grpNomeParam
                            .GrpConteudoParametro = P_grpContParam
                            .BuscaChave()
                            ' Salva(2) is used for changes, against Salva(1) for new rows.
                            .Salva(2)
                            If .Retorno > 2 Then
                                oErr.CR_Msg(.Retorno, VB.MsgBoxStyle.Critical, "Salva")
                            ElseIf .Retorno = 0 Then
                                oAudit.CR_Registra("Parâm. GRPS/Edita/GRPS: " & txCodGrp.Text & "/Param.: " & CStr(P_grpNroSeql))
                                Call CRTBAR1.CR_ClicaBotao(CRToolBar80.crEnumTBBotoes.tbRestaura)
                            End If
                            CR77Lib.oModObj.CR_f77CtrGerEventoAlt("S-1005")
                            CR77Lib.oModObj.CR_f77CtrGerEventoAlt("S-1020")
                            'Grava automaticamente o parâmetro nº 110 em conformidade com o parâmetro nº 120.
                            If P_grpNroSeql = 120 Then
                                lsSQL = "SELECT eprTpProcesso FROM ESO_PROCESSO_ESOCIAL "
                                lsSQL = lsSQL & " WHERE eprCodEmpresa = '" & Replace(HSIS.CodEmpresa, "'", "''") & "'"
                                lsSQL = lsSQL & " AND eprNrProcesso  = '" & Replace(P_grpContParam, "'", "''") & "'"

                                lrsProcesso = HSIS.BDConexao.Execute(lsSQL)
                                If Not lrsProcesso.EOF Then
                                    .GrpCodEmpresa = HSIS.CodEmpresa
                                    .GrpCodGRPS = Val(txCodGrp.Text)
                                    .GrpNroSequencial = 110
                                    .Exclui()
                                    ' The sequence is set again after deletion, and the key is
                                    ' looked up again before Salva(1) inserts the derived row
                                    ' afresh.
                                    .GrpNroSequencial = 110
                                    .GrpNomeParametro = "FAP - Tipo Processo"
                                    .GrpConteudoParametro = If(lrsProcesso.Fields("eprTpProcesso").Value = 2, "J", "A")
                                    .BuscaChave()
                                    .Salva(1)
                                End If
                                lrsProcesso.Close()
                            End If
                            '---------------------------------------------------------------
                            'Grava automaticamente o parâmetro nº 90 em conformidade com o parâmetro nº 100.
                            If P_grpNroSeql = 100 Then
                                lsSQL = "SELECT eprTpProcesso FROM ESO_PROCESSO_ESOCIAL "
                                lsSQL = lsSQL & " WHERE eprCodEmpresa = '" & Replace(HSIS.CodEmpresa, "'", "''") & "'"
                                lsSQL = lsSQL & " AND eprNrProcesso  = '" & Replace(P_grpContParam, "'", "''") & "'"

                                lrsProcesso = HSIS.BDConexao.Execute(lsSQL)
                                If Not lrsProcesso.EOF Then
                                    .GrpCodEmpresa = HSIS.CodEmpresa
                                    .GrpCodGRPS = Val(txCodGrp.Text)
                                    .GrpNroSequencial = 90
                                    .Exclui()
                                    .GrpNroSequencial = 90
                                    .GrpNomeParametro = "RAT - Tipo Processo"
                                    .GrpConteudoParametro = If(lrsProcesso.Fields("eprTpProcesso").Value = 2, "J", "A")
                                    .BuscaChave()
                                    .Salva(1)
                                End If
                                lrsProcesso.Close()
                            End If
                            '---------------------------------------------------------------
                        End With
                    End If
                    Call sMostraGrid()
                End If
            Case "EXCLUI"
                If CR_f76ChecaUsrPriv(P_Priv.CadGRPS, E_Privilegio.cadExclusao, 0) = False Then
                    GoTo Saida
                End If
                ' Any answer other than Yes cancels the deletion.
                If oErr.CR_Msg(12, 292, "Exclusão") <> MsgBoxResult.Yes Then
                    GoTo Saida
                End If
                Me.MousePointer = VBRUN.MousePointerConstants.vbHourglass
                grCot.Col = 0
                ' The row's sequence number is taken straight from column 0 of the current grid
                ' row.
                P_grpNroSeql = grCot.Text
                With oParGrp
                    .GrpCodEmpresa = HSIS.CodEmpresa
                    .GrpCodGRPS = Val(txCodGrp.Text)
                    .GrpNroSequencial = P_grpNroSeql
                    .Exclui()
                    'Se o parâmetro excluído for 120, 110 ou 100  ou 90 exclui também o respectivo complementar 
                    If .GrpNroSequencial = 120 Then
                        .GrpNroSequencial = 110
                        .Exclui()
                    ElseIf .GrpNroSequencial = 110 Then
                        .GrpNroSequencial = 120
                        .Exclui()
                    ElseIf .GrpNroSequencial = 100 Then
                        .GrpNroSequencial = 90
                        .Exclui()
                    ElseIf .GrpNroSequencial = 90 Then
                        .GrpNroSequencial = 100
                        .Exclui()
                    End If
                    ' Retorno reflects the last Exclui call, which is the partner's deletion
                    ' whenever one was made.
                    If .Retorno = 0 Then
                        oAudit.CR_Registra("Parâm. GRPS/Exclui/GRPS: " & txCodGrp.Text & "/Param.: " & CStr(P_grpNroSeql))
                        Call CRTBAR1.CR_ClicaBotao(CRToolBar80.crEnumTBBotoes.tbRestaura)
                    End If
                    CR77Lib.oModObj.CR_f77CtrGerEventoAlt("S-1005")
                    CR77Lib.oModObj.CR_f77CtrGerEventoAlt("S-1020")
                End With
            Case "CANCELA"
                P_ModoOperacao = False
                Call sMostraGrid()
                ' With no GPS code chosen the toolbar gets a different state string than when a
                ' code is present.
                If Trim(txCodGrp.Text) = "" Then
                    CRTBAR1.CR_SetBarra("222220")
                Else
                    CRTBAR1.CR_SetBarra("122220")
                End If
        End Select

Saida:
        Me.MousePointer = VBRUN.MousePointerConstants.vbDefault
        Exit Sub

TrataErro:
        Call oErr.CR_ExibeErros(Err.Number, Err.Description, VB.MsgBoxStyle.Critical, "Operação", 0)
        Resume Saida

    End Sub

    Private Sub Form_Load() Handles MyBase.Load

        CR_s76CenterForm(Me)
        With oParGrp
            ' The connection and database type must be set here before any MontaSet, Salva or
            ' Exclui call on the object.
            .BD = HSIS.BDConexao
            .TipoBanco = HSIS.BDClasse
        End With
        CRTBAR1.CR_ModeloNovo = True
        CRTBAR1.CR_SetBarra("122220")
        ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
        'Inicializa GRID DE Paramtros
        ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
        grCot.Cols = 3
        ' The visible row count follows the control height; a height of 4600 gives 20 rows.
        grCot.Rows = grCot.Height / 230
        grCot.FixedAlignment(0) = MSFlexGridLib.AlignmentSettings.flexAlignLeftBottom
        grCot.FixedAlignment(1) = MSFlexGridLib.AlignmentSettings.flexAlignLeftBottom
        grCot.FixedAlignment(2) = MSFlexGridLib.AlignmentSettings.flexAlignLeftBottom
        grCot.ColWidth(0) = 750
        grCot.ColWidth(1) = 3750
        grCot.ColWidth(2) = 5000
        grCot.Row = 0
        grCot.Col = 0
        ' Row 0 is the fixed header; data rows start at row 1 in sMostraGrid.
        grCot.Text = "#"
        grCot.Col = 1
        grCot.Text = "Nome do Parâmetro"
        grCot.Col = 2
        grCot.Text = "Conteúdo do Parâmetro"

    End Sub

    Private Sub Form_Unload(ByRef Cancel As Short) Handles MyBase.Unload
        Me.MousePointer = VBRUN.MousePointerConstants.vbHourglass
        On Error Resume Next
        Me.MousePointer = VBRUN.MousePointerConstants.vbDefault
    End Sub

    Private Sub grCot_Click() Handles grCot.Click

        ' Clicking an empty row gives the toolbar a state based on whether a code is chosen. A
        ' filled row switches it to the row-selected state and extends the selection across all
        ' columns.
        With grCot
            .Col = 0
            If Trim(.Text) = "" Then
                If Trim(txCodGrp.Text) = "" Then
                    CRTBAR1.CR_SetBarra("222220")
                Else
                    CRTBAR1.CR_SetBarra("122220")
                End If
            Else
                CRTBAR1.CR_SetBarra("211210")
                .ColSel = .Cols - 1
            End If
        End With
    End Sub

    Private Sub grCot_DblClick() Handles grCot.DblClick

        On Error GoTo TrataErro

        ' Editing by double-click needs the same privilege the EDITA branch checks.
        If CR_f76ChecaUsrPriv(P_Priv.CadGRPS, E_Privilegio.cadInclusao, 0) = False Then
            GoTo Saida
        End If

        grCot.Col = 0

        ' The row's values are copied into the shared fields before the alter button is pressed,
        ' so the edit starts from this row.
        If Trim(grCot.Text) <> "" Then
            Me.MousePointer = VBRUN.MousePointerConstants.vbHourglass
            P_grpNroSeql = grCot.Text
            grCot.Col = 1
            P_grpNomeParam = grCot.Text
            grCot.Col = 2
            P_grpContParam = grCot.Text
            grCot.ColSel = grCot.Cols - 1
            ' Edits are not done here; the toolbar is asked to click its alter button.
            Call CRTBAR1.CR_ClicaBotao(CRToolBar80.crEnumTBBotoes.tbAltera)
        End If
Saida:
        Me.MousePointer = VBRUN.MousePointerConstants.vbDefault
        Exit Sub

TrataErro:
        Call oErr.CR_TrataErros(Err.Number, ErrorToString(), 0, "Atualização")
        Resume Saida

    End Sub

    ''' <summary>
    ''' Reloads the grid for the current company and GPS code. It walks the object's result set with
    ''' LeProximo until Retorno turns nonzero and adds rows when the records outnumber the visible
    ''' rows.
    ''' </summary>
    Private Sub sMostraGrid()

        On Error GoTo TrataErro

        Dim liLinha As Short

        Me.MousePointer = VBRUN.MousePointerConstants.vbHourglass
        grCot.Redraw = False
        With grCot
            ' inicializa grid
            .Rows = 1
            .Rows = .Height / 235

            ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
            ' Carrega Grid de parmtros
            ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
            With oParGrp
                .GrpCodEmpresa = HSIS.CodEmpresa
                .GrpCodGRPS = Val(txCodGrp.Text)
                .MontaSet()

                ' A nonzero Retorno straight after MontaSet means no records, so the cleared grid
                ' is redrawn and left empty.
                If .Retorno <> 0 Then
                    Me.MousePointer = VBRUN.MousePointerConstants.vbDefault
                    grCot.Redraw = True
                    Exit Sub
                End If

                Dim Registro As Short  ' Registro do Set que está sendo lido
                Dim MaiorRegistro As Short

                ' Percorre o Set carregando os parâmetros

                Registro = 1
                MaiorRegistro = grCot.Rows - 1
                While .Retorno = 0
                    grCot.Row = Registro
                    grCot.Col = 0
                    grCot.ColAlignment(0) = 2
                    grCot.Text = oParGrp.GrpNroSequencial
                    grCot.Col = 1
                    grCot.ColAlignment(1) = 0
                    grCot.Text = oParGrp.GrpNomeParametro
                    grCot.Col = 2
                    grCot.ColAlignment(2) = 0
                    grCot.Text = oParGrp.GrpConteudoParametro
                    Registro = Registro + 1
                    '[inicio-bloco-modelo-grid-internet]
                    If Registro > MaiorRegistro Then
                        MaiorRegistro = Registro
                        grCot.Rows = MaiorRegistro + 1
                    End If
                    '[fim-bloco-modelo-grid-internet]
                    .LeProximo()
                End While
            End With
            grCot.Redraw = True
        End With
        Me.MousePointer = VBRUN.MousePointerConstants.vbDefault

        Exit Sub

TrataErro:
        liLinha = oErr.CR_TrataErros(Err.Number, ErrorToString(), 0, "Exibição da Tela")
        ' When the error handler returns 5, execution resumes at the statement after the failing
        ' one; otherwise loading stops and the grid is redrawn.
        If liLinha = 5 Then Resume Next
        grCot.Redraw = True
        Me.MousePointer = VBRUN.MousePointerConstants.vbDefault

    End Sub


    Private Sub PL1_Change(ByVal Indice As Short, ByVal Status As Boolean) Handles PL1.Change
        ' A false status means the picklist closed without a choice, so the code, name and grid
        ' stay as they were.
        If Status = False Then
            Me.MousePointer = VBRUN.MousePointerConstants.vbDefault
            Exit Sub
        End If
        txCodGrp.Text = PL1.Retorno1
        txNomeGrp.Text = PL1.Retorno2
        CRTBAR1.CR_SetBarra("122220")
        Call sMostraGrid()
        Me.MousePointer = VBRUN.MousePointerConstants.vbDefault
    End Sub

    ''' <summary>
    ''' Errors raised inside the picklist are shown through the common error display, then the
    ''' cursor is reset.
    ''' </summary>
    Private Sub PL1_TrapError(ByVal Tipo As Short, ByVal CodErro As Integer, ByVal Descricao As String, ByVal OndeOcorreu As String) Handles PL1.TrapError
        '' Descreve novo erro ocorrido
        Call oErr.CR_ExibeErros(CodErro, Descricao, VB.MsgBoxStyle.Critical, "Picklist", Tipo)
        Me.MousePointer = VBRUN.MousePointerConstants.vbDefault
    End Sub

    Private Sub txCodGrp_GotFocus() Handles txCodGrp.GotFocus
        ''''''''''''''''''''''''''''''''''''''''''''''''''
        'Compatibiliza Toolbar
        '''''''''''''''''''''''''''''''''''''''''''''''''''
        With grCot
            ' Entering the code box clears the grid, so parameters of a previously chosen code are
            ' not left on screen while another is picked.
            .Rows = 1
            .Rows = .Height / 235
        End With

        CRTBAR1.CR_SetBarra("122220")
    End Sub

End Class
