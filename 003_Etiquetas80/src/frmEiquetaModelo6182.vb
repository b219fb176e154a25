' Builds a label report from filter tabs that the user fills in, then prints it through the report
' manager. Form_Load builds the filter structure vFiltros, records the tab indexes of the payroll
' grid, bank list and rubric list, and loads every tab while bLoad suppresses the control events.
' Later, option, list, grid, text and picklist events reload only the affected filter through
' sCarregaDados. TabStrip1_Click checks the earlier choices before a dependent tab is loaded. The
' print button joins one selection-formula fragment per filter into a single formula, and
' sMarcaBancos fills the bank tab from the chosen bank group.
Partial Friend Class frmEiquetaModelo6182
    Inherits VBLibrary.VB6Form
    ''' <summary>
    ''' Recreated both in Form_Load and on every print, so each print starts with a new report
    ''' object.
    ''' </summary>
    Dim Report1 As CRRelMgr80.CRGerenciadorRelatorios


    ''' <summary>
    ''' Both data objects exist only while sMarcaBancos runs; they are created at its start and set
    ''' to Nothing at its exit.
    ''' </summary>
    Private oBancoAgrupamento As oBancoAgrupamento
    Private oBancoGrupo As oBancoGrupo

    ''' <summary>
    ''' Every loop over this array starts at index 1, so the handlers never read element 0.
    ''' </summary>
    Dim vFiltros() As TEstruturaFiltros
    ''' <summary>
    ''' The code treats -1 in these indexes as "this form has no such tab"; sAjustaControles is
    ''' given them in Form_Load.
    ''' </summary>
    Dim iIdxBanco As Short
    Dim iIdxFolha As Short
    Dim iIdxRubri As Short
    ''' <summary>
    ''' Set in TabStrip1_Click from fQtdVetorFolha just before a dependent tab is loaded.
    ''' </summary>
    Dim iQtdFolha As Short

    Dim iInclusao As Short

    ''' <summary>
    ''' True only while Form_Load loads the tabs; the click handlers return at once while it is set,
    ''' so the initial load does not set off reloads.
    ''' </summary>
    Dim bLoad As Boolean

    <System.Diagnostics.DebuggerNonUserCode()>
    Public Sub New()
        InitializeComponents()
    End Sub

    <System.Diagnostics.DebuggerNonUserCode()>
    Protected Overrides Sub InitializeComponents()
        MyBase.ObjectIsInitializing = True
        InitializeComponent()
        fraDados = New VBLibrary.VB6ControlArray(Of VBLibrary.VB6Frame)(New VBLibrary.VB6Frame() {fraDados_000})
        optTipoBanco = New VBLibrary.VB6ControlArray(Of VBLibrary.VB6OptionButton)(New VBLibrary.VB6OptionButton() {optTipoBanco_000, optTipoBanco_001, optTipoBanco_002})
        optOrdem = New VBLibrary.VB6ControlArray(Of VBLibrary.VB6OptionButton)(New VBLibrary.VB6OptionButton() {optOrdem_001, optOrdem_000})
        chkHabilitado = New VBLibrary.VB6ControlArray(Of VBLibrary.VB6CheckBox)(New VBLibrary.VB6CheckBox() {chkHabilitado_000})
        cmdPLst = New VBLibrary.VB6ControlArray(Of VBLibrary.VB6CommandButton)(New VBLibrary.VB6CommandButton() {cmdPLst_001, cmdPLst_000})
        txtCodGrupo = New VBLibrary.VB6ControlArray(Of VBLibrary.VB6TextBox)(New VBLibrary.VB6TextBox() {txtCodGrupo_001, txtCodGrupo_000})
        lblGrupo = New VBLibrary.VB6ControlArray(Of VBLibrary.VB6Label)(New VBLibrary.VB6Label() {lblGrupo_001, lblGrupo_000})
        lblDenominacaoGrupo = New VBLibrary.VB6ControlArray(Of VBLibrary.VB6Label)(New VBLibrary.VB6Label() {lblDenominacaoGrupo_001, lblDenominacaoGrupo_000})
        lstDados = New VBLibrary.VB6ControlArray(Of VBLibrary.VB6CheckedListBox)(New VBLibrary.VB6CheckedListBox() {lstDados_000})
        cmdTodDes = New VBLibrary.VB6ControlArray(Of VBLibrary.VB6CommandButton)(New VBLibrary.VB6CommandButton() {cmdTodDes_000})
        cmdTodSel = New VBLibrary.VB6ControlArray(Of VBLibrary.VB6CommandButton)(New VBLibrary.VB6CommandButton() {cmdTodSel_000})
        lblDados = New VBLibrary.VB6ControlArray(Of VBLibrary.VB6Label)(New VBLibrary.VB6Label() {lblDados_000})
        lblDataFim = New VBLibrary.VB6ControlArray(Of VBLibrary.VB6Label)(New VBLibrary.VB6Label() {lblDataFim_002})
        MyBase.ObjectIsInitializing = False
    End Sub

#Region "Eventos do Form"
    ' 04028
    '
    Private Sub chkHabilitado_Click(ByRef Index As Short)
        If bLoad = True Then Exit Sub
        ' Reloads only the filter that belongs to the clicked check box.
        sCarregaDados(Me, vFiltros, vFiltros(Index).Dados, False)
    End Sub
    '
    Private Sub cmdPLst_Click(ByRef Index As Short)
        ' 05049
        '
        ' Objetivo...: Disparar a chamada da Picklist
        '
        '
        Dim iPL As Short
        '
        MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbHourglass
        '
        With PL1
            '
            .DBClasse = CR77LibLogin.HSIS.BDClasse
            '
            .DBConexao = CR77LibLogin.HSIS.BDConexao
            '
            .Tipo = CRPLst80.crEnumTipoPickList.PL_Param
            '
            .Indice = Index
            '
            Select Case Index
                ' The Index of the button picks the table, so PL1_Change gets the same number back
                ' in Indice and knows which code box to fill.
                Case 0
                    .Titulo = "Grupo Bancário"
                    .Campo1 = "bcaCodAgrup"
                    .Campo2 = "bcaDenominacao"
                    .Sql = "BANCO_AGRUPAMENTO"
                    .SqlOrdCod = " ORDER BY bcaCodAgrup"
                    .SqlOrdAlfa = " ORDER BY bcaDenominacao"
                Case 1
                    .Titulo = "Grupamento"
                    .Campo1 = "grpCodGrupo"
                    .Campo2 = "grpDenominacao"
                    .Sql = "GRUPO"
                    .SqlOrdAlfa = "ORDER BY grpDenominacao ASC"
                    .SqlOrdCod = "ORDER BY grpCodGrupo ASC"
            End Select
            ' The hourglass set above is reset in PL1_Change or PL1_TrapError, not here.
            .Ativa()
        End With
    End Sub
    '
    Private Sub cmdTodDes_Click(ByRef Index As Short)
        ' 05052
        '
        ' Objetivo...: Desmarcar Todos os Dados
        '
        Dim Linha As Short
        ' The payroll tab has no check list; a row counts as marked when column 6 holds the picOk
        ' picture. Rows whose column 0 is blank are never marked.
        If iIdxFolha = Index Then
            For Linha = 1 To msfFolha.Rows - 1
                msfFolha.Row = Linha
                msfFolha.Col = 0
                If msfFolha.Text <> "" Then
                    msfFolha.Col = 6
                    msfFolha.CellPicture = VBLibrary.VB6Methods.LoadPicture6(Nothing, Nothing, Nothing, Nothing, Nothing)
                End If
                ' This runs for every row, blank or not, so the stored payroll selection is
                ' refreshed after each change.
                sCarregaVetorFolha(Me)
            Next

        Else
            sMarcaDesmarcaTodos(lstDados(Index), False)
        End If
    End Sub
    '
    Private Sub cmdTodSel_Click(ByRef Index As Short)
        ' 05053
        '
        ' Objetivo...: Selecionar Todos os Dados
        '
        Dim Linha As Short
        If iIdxFolha = Index Then
            For Linha = 1 To msfFolha.Rows - 1
                msfFolha.Row = Linha
                msfFolha.Col = 0
                If msfFolha.Text <> "" Then
                    msfFolha.Col = 6
                    msfFolha.CellPicture = picOk.Picture
                End If
                sCarregaVetorFolha(Me)
            Next

        Else
            sMarcaDesmarcaTodos(lstDados(Index), True)
        End If
    End Sub
    '
    Private Sub CRTBAR1_Clicado(ByVal Button As Object) Handles CRTBAR1.Clicado
        Dim I As Short
        Dim lErro As Short
        Dim sFiltro As String = ""
        '
        On Error GoTo Trata_Erro
        '
        Select Case Button.Key
            ' SAI leaves before Trata_Fim, so the mouse pointer is not reset when the form closes.
            Case "SAI"
                VBLibrary.VB6Methods.Unload6(Me)
                Exit Sub
            Case "INCLUI"
            Case "EXCLUI"
            Case "EDITA"
            Case "SALVA"
            Case "CANCELA"
            Case "IMPRIME"
                Report1 = New CRRelMgr80.CRGerenciadorRelatorios

                CR77LibRelats.CR_s77SetRPreviewDim(Report1, Me.Caption)
                '
                Report1.LogOnServer(CR77Lib.CR_oRegConexao.FonteDados, CR77Lib.CR_oRegConexao.UserID, CR77Lib.CR_oRegConexao.UserPWD)
                '
                sFiltro = ""
                ' Each filter adds its own fragment, so the final formula is the fragments joined
                ' in filter order, with no separator added here.
                For I = 1 To VBLibrary.VB6ArrayMethods.UBound6(vFiltros, 1)
                    sFiltro = sFiltro & fMontaFiltroCrystal(Me, vFiltros, vFiltros(I).Dados, False, False)
                Next I
                '
                Report1.SelectionFormula = sFiltro
                ' Report1.Action(1) returns False on failure, and the error code and message come
                ' from the report object itself.
                Report1.ReportFileName = CR77Lib.CR_f76MontaNomeExterno("EtiquetaModelo6182.rpt", True, 0)
                '
                If Report1.Action(1) = False Then
                    lErro = CR77Lib.oErr.CR_ExibeErros(Report1.CodErro, Report1.MsgErro, vbCritical, "Impressão", 0)
                End If
        End Select
Trata_Fim:
        MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault
        Exit Sub
Trata_Erro:
        ' A reply of 5 from the error dialog resumes at the statement after the failure. Any other
        ' reply goes to Trata_Fim, which restores the pointer.
        lErro = CR77Lib.oErr.CR_ExibeErros(Err.Number, Err.Description, vbCritical, "CRTBAR1_Clicado - Botão: " & Button.Key & " - Linha: " & Erl(), 0)
        If lErro = 5 Then Resume Next
        Resume Trata_Fim
    End Sub
    '
    Private Sub Form_Load() Handles MyBase.Load
        Dim I As Short

        Dim sValor As String = ""
        '
        Icon = CR77LibView.FMDI.Icon

        ' These are fixed offsets inside the parent window, not centred values.
        Top = 100
        Left = 100
        '
        CRTBAR1.CR_MostraTitulo(CR77LibLogin.HSIS.MostraTituloTBar)
        '
        CRTBAR1.CR_SetBarra("000000100")
        '
        Me.Report1 = New CRRelMgr80.CRGerenciadorRelatorios
        '
        CR77LibRelats.CR_s77SetRPreviewDim(Report1, Me.Caption)
        '
        vFiltros = fMontaEstruturaGuias(Me, False)
        '
        bLoad = True
        '
        Call sAjustaControles(Me, vFiltros, iIdxFolha, iIdxBanco, iIdxRubri)
        '
        '
        If iIdxFolha > -1 AndAlso iIdxRubri = -1 Then
            ' Reads global parameter 2000 only when a payroll tab exists without a rubric tab. A
            ' blank or non-numeric value gives Val 0, so message 47 is shown, but loading goes on.
            Call CR77Lib.oFAD.CR_fGetParamGEF(0, "", 0, 2000, sValor)
            '
            If Val(Trim(sValor)) = 0 Then
                I = CR77Lib.oErr.CR_Msg(47, vbCritical, "Parâmetro Global 2000")
            End If
        End If

        ' bLoad is still True here, and sCarregaDados is given that flag for the initial load of
        ' every filter.
        For I = 1 To VBLibrary.VB6ArrayMethods.UBound6(vFiltros, 1)
            sCarregaDados(Me, vFiltros, vFiltros(I).Dados, bLoad)
        Next
        '
        bLoad = False
        '
        fraDados(1).ZOrder(0)
        '
    End Sub
    '
    Private Sub Form_Unload(ByRef Cancel As Short) Handles MyBase.Unload
        ' 04042
        '
        ' Objetivo...: Finalização
        '
        Const sNomeRotina As String = "Form_Unload"
        '
SAIDA:
    End Sub
    '
    Private Sub lstDados_Click(ByRef Index As Short)
        Dim I As Short
        ' 02129
        If bLoad = True Then Exit Sub
        ' Only a click in the list whose filter has Dados = 1 has an effect: it reloads every
        ' filter marked Empresa.
        Select Case vFiltros(Index).Dados
            Case 1
                For I = 1 To VBLibrary.VB6ArrayMethods.UBound6(vFiltros, 1)
                    If vFiltros(I).Empresa = True And bLoad = False Then
                        sCarregaDados(Me, vFiltros, vFiltros(I).Dados, False)
                    End If
                Next
        End Select
    End Sub
    '
    Private Sub lstDados_ItemCheck(ByRef Index As Short, ByRef Item As Short)
        ' When the rubric filter is marked Grupo, any item the user checks or unchecks is forced
        ' back to selected, so in that mode the list stays fully selected.
        If iIdxRubri > -1 Then
            If iIdxRubri = Index And vFiltros(iIdxRubri).Grupo = True Then
                lstDados(iIdxRubri).Selected(Item) = True
            End If
        End If
    End Sub
    '
    Private Sub msfFolha_Click() Handles msfFolha.Click
        With msfFolha
            .Col = 0
            If .Text <> "" Then
                .Col = 6
                ' The check compares picture handles, because the cell picture and picOk.Picture
                ' are different objects.
                If VBLibrary.VB6Support.GetPictureHandle6(.CellPicture) = VBLibrary.VB6Support.GetPictureHandle6(picOk.Picture) Then
                    .CellPicture = VBLibrary.VB6Methods.LoadPicture6(Nothing, Nothing, Nothing, Nothing, Nothing)
                Else
                    .CellPicture = picOk.Picture
                End If
                ' The stored payroll selection is rebuilt after every toggle, so TabStrip1_Click
                ' and fQtdVetorFolha see the current marks.
                sCarregaVetorFolha(Me)
            End If
        End With
    End Sub
    '
    Private Sub mskCompetencia_Change() Handles mskCompetencia.Change
        Dim sCodMensagem As String
        Dim iCodConfMsg As Short
        Dim vErro As Short
        Dim iLinhas As Short
        Dim iInd As Short

        ' Checks only once the mask holds exactly 6 characters. Anything shorter, such as 4 typed
        ' characters, clears the payroll grid so rows from an older competence cannot stay marked.
        If VBLibrary.VB6Methods.Len6(CRLib80.CRBiblioteca.GetTextBoxValue(mskCompetencia)) = 6 Then
            ' A non-zero result means the competence is invalid; the user is sent back to the
            ' payroll tab.
            If CR77Lib.oLib.CR_fValidaCompetencia(CStr(CRLib80.CRBiblioteca.GetTextBoxValue(mskCompetencia))) <> 0 Then
                Call CR77Lib.oErr.CR_Msg(535, vbCritical, "Crítica")
                TabStrip1.SelectedItem = TabStrip1.Tabs(iIdxFolha)
                mskCompetencia.SetFocus()
                Exit Sub
            Else
                Call sCarregaDados(Me, vFiltros, vFiltros(iIdxFolha).Dados, False)
            End If
        Else
            CRObsoletas.CR_sLimpaGrid(msfFolha)
        End If
    End Sub
    '
    Private Sub optOrdem_Click(ByRef Index As Short)
        ' 02203
        Dim I As Short
        If bLoad = True Then Exit Sub
        For I = 1 To VBLibrary.VB6ArrayMethods.UBound6(vFiltros, 1)
            ' The ordering options affect only the filter with Dados = 11, so only that filter is
            ' reloaded, and only its first match.
            If vFiltros(I).Dados = 11 Then
                Call sCarregaDados(Me, vFiltros, vFiltros(I).Dados, False)
                Exit Sub
            End If
        Next
    End Sub
    '
    Private Sub optTipoBanco_Click(ByRef Index As Short)
        ' 01160
        Dim I As Short
        If bLoad = True Then Exit Sub
        For I = 1 To VBLibrary.VB6ArrayMethods.UBound6(vFiltros, 1)
            ' Likewise, the bank type options reload only the filter with Dados = 8.
            If vFiltros(I).Dados = 8 Then
                Call sCarregaDados(Me, vFiltros, vFiltros(I).Dados, False)
                Exit Sub
            End If
        Next
    End Sub
    '
    Private Sub PL1_Change(ByVal Indice As Short, ByVal Status As Boolean)
        '
        If Status Then
            Select Case Indice
                Case 0
                    txtCodGrupo(0).Text = PL1.Retorno1
                    lblDenominacaoGrupo(0).Caption = PL1.Retorno2
                    lblDenominacaoGrupo(0).Visible = True
                    ' After the group is chosen, its banks are selected in the bank list and the
                    ' account fields are filled.
                    sMarcaBancos()
                Case 1
                    txtCodGrupo(1).Text = PL1.Retorno1
                    lblDenominacaoGrupo(1).Caption = PL1.Retorno2
                    lblDenominacaoGrupo(1).Visible = True
                    Dim I As Short
                    For I = 1 To VBLibrary.VB6ArrayMethods.UBound6(vFiltros, 1)
                        ' Choosing a grouping reloads the filter with Dados = 10, the same one
                        ' txtCodGrupo_Change reloads for box 1.
                        If vFiltros(I).Dados = 10 Then
                            Call sCarregaDados(Me, vFiltros, vFiltros(I).Dados, False)
                            Exit For
                        End If
                    Next

            End Select
        End If
        '
        MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault
    End Sub
    '
    Private Sub PL1_TrapError(ByVal Tipo As Short, ByVal CodErro As Integer, ByVal Descricao As String, ByVal OndeOcorreu As String)
        CR77Lib.oErr.CR_TrataErros(CodErro, Descricao, vbCritical, "Picklist")
        MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault
    End Sub
    '
    Private Sub TabStrip1_Click() Handles TabStrip1.Click
        Dim I As Short
        Dim K As Short
        Dim X As Short
        Dim Y As Short
        Dim vErro As Short
        Dim sMsg As String
        Dim iSelecionado As Short
        Dim vBanco As TDadosBanco
        Dim iIndex As Short

        iIndex = TabStrip1.SelectedItem.Index

        ' Dados 9 only moves focus to the competence mask. Dados 10 and 11 go through the checks
        ' below before loading. Every other tab just brings its frame to the front at Saida,
        ' without reloading.
        Select Case vFiltros(iIndex).Dados
            Case 9
                mskCompetencia.SetFocus()
                GoTo Saida
            Case 10, 11

            Case Else
                GoTo Saida
        End Select
        If iIdxFolha > -1 Then
            ' Counts grid rows whose column 6 holds picOk. With a payroll tab and zero marked
            ' rows, the dependent tab is refused and the user goes back to the payroll tab.
            For I = 1 To msfFolha.Rows - 1
                msfFolha.Row = I
                msfFolha.Col = 6
                If VBLibrary.VB6Support.GetPictureHandle6(msfFolha.CellPicture) = VBLibrary.VB6Support.GetPictureHandle6(picOk.Picture) Then   ' 02240
                    ' 02241
                    iSelecionado = iSelecionado + 1   ' 02242
                End If
            Next


            If iSelecionado = 0 Then
                ' 02244
                iIndex = CR77Lib.oErr.CR_Msg(267, vbCritical, "Crítica")
                TabStrip1.SelectedItem = TabStrip1.Tabs(iIdxFolha)
                mskCompetencia.SetFocus()
                Exit Sub
            End If


        End If
        I = fQtdVetorFolha()
        If iIdxRubri > -1 Then
            ' Opening the Dados = 11 tab needs a grouping code when the rubric filter is marked
            ' Grupo. A blank or non-numeric code (Val = 0) sends focus back to txtCodGrupo(1).
            If vFiltros(iIdxRubri).Grupo = True And Val(txtCodGrupo(1).Text) = 0 And vFiltros(iIndex).Dados = 11 Then
                ' 02908
                iIndex = CR77Lib.oErr.CR_Msg(126, vbCritical, "Crítica")
                TabStrip1.SelectedItem = TabStrip1.Tabs(iIdxRubri)
                txtCodGrupo(1).SetFocus()
                Exit Sub
            End If
        End If
        iQtdFolha = I
        ' The frame comes to the front and DoEvents lets it paint before a possibly slow load.
        ' Saida repeats ZOrder because the early exits from the Select jump straight there.
        fraDados(iIndex).ZOrder(0)
        VBLibrary.VB6Methods.DoEvents6()
        sCarregaDados(Me, vFiltros, vFiltros(iIndex).Dados, False)
Saida:
        fraDados(iIndex).ZOrder(0)
        '
    End Sub
    '
    Private Sub txtCodGrupo_Change(ByRef Index As Short)
        Select Case Index
            Case 0
                If Trim(txtCodGrupo(0).Text) = "" Then
                    lblDenominacaoGrupo(0).Caption = ""
                    ' Clearing the bank group code also blanks the company agency, account and
                    ' agreement fields that sMarcaBancos fills.
                    txtAgEmp.Text = ""
                    txtDigAgEmp.Text = ""
                    txtNroContaEmp.Text = ""
                    txtDigContaEmp.Text = ""
                    txtConv.Text = ""
                End If
                ' The bank list is cleared on every change of box 0, because sMarcaBancos only
                ' adds selections and never removes them.
                sMarcaDesmarcaTodos(lstDados(iIdxBanco), False)
            Case 1
                If Trim(txtCodGrupo(1).Text) = "" Then
                    lblDenominacaoGrupo(1).Caption = ""
                End If
                Dim I As Short
                For I = 1 To VBLibrary.VB6ArrayMethods.UBound6(vFiltros, 1)
                    If vFiltros(I).Dados = 10 Then
                        Call sCarregaDados(Me, vFiltros, vFiltros(I).Dados, False)
                        Exit For
                    End If
                Next

        End Select

    End Sub
    '
    Private Sub txtCodGrupo_KeyPress(ByRef Index As Short, ByRef KeyAscii As Short)
        Select Case Index

            Case 0
                ' KeyAscii 13 is Enter. Typing a code and pressing Enter selects its banks, just
                ' as choosing from the picklist does.
                If KeyAscii = 13 Then
                    sMarcaBancos()
                End If
            Case 1

        End Select

    End Sub
#End Region
    '
    Private Sub sMarcaBancos()
        '
        Dim I As Short, K As Short
        Dim vErro As Short
        '
10000:
        On Error GoTo Trata_Erro
10005:
10010:
10015:
        Me.oBancoAgrupamento = New oBancoAgrupamento()
10020:
        With Me.oBancoAgrupamento
10025:
            .BDConexao = CR77LibLogin.HSIS.BDConexao
10030:
            .BDClasse = CR77LibLogin.HSIS.BDClasse
10035:
        End With
10040:
        Me.oBancoGrupo = New oBancoGrupo
10045:
        With Me.oBancoGrupo
10050:
            .BDConexao = CR77LibLogin.HSIS.BDConexao
10055:
            .BDClasse = CR77LibLogin.HSIS.BDClasse
10060:
        End With
10065:
        With Me.oBancoGrupo
10070:
            ' Val turns a blank or non-numeric code into 0, which is then used as the group key.
            .bcgCodAgrup = CInt(Val(txtCodGrupo(0).Text))
10075:
            .TotalSet = False
10080:
            ' MontaSet opens the result set, and the loop goes on while Retorno is 0, moving
            ' forward with LeProximo.
            .MontaSet()
10085:
            While .Retorno = 0
10090:
                For K = 0 To lstDados(iIdxBanco).ListCount - 1
10095:
                    ' A bank matches when its trimmed code equals the list item text before the
                    ' first "-". For example, item "123 - ABC" gives "123 " and then "123". Only
                    ' the first matching item is selected.
                    If Trim(.bcgCodBancoAgencia) = Trim(Mid(lstDados(iIdxBanco).List(K), 1, InStr(1, lstDados(iIdxBanco).List(K), "-") - 1)) Then
10100:
                        lstDados(iIdxBanco).Selected(K) = True
10105:
                        Exit For
10110:
                    End If
10115:
                Next K
10120:
                Call .LeProximo()
10125:
            End While
10130:
        End With
10135:
        With Me.oBancoAgrupamento
10140:
            .bcaCodAgrup = CInt(Val(txtCodGrupo(0).Text))
10145:
            .TotalSet = False
10150:
            .MontaSet()
10155:
            ' When several group rows are read, each overwrites the text boxes, so the last row's
            ' values are the ones that remain.
            While .Retorno = 0
10160:
                txtAgEmp.Text = .bcaAgenciaEmp
10165:
                txtDigAgEmp.Text = .bcaDigAgenEmp
10170:
                txtNroContaEmp.Text = .bcaContaEmp
10175:
                txtDigContaEmp.Text = .bcaDigContaEmp
10180:
                txtConv.Text = .bcaNroContrato
10185:
                Call .LeProximo()
10190:
            End While
10195:
        End With
10200:
Saida:
10205:
        ' Saida runs on success and after an error dialog that does not resume, so both objects
        ' are always released here and the pointer is reset.
        Me.oBancoGrupo = Nothing
10210:
        Me.oBancoAgrupamento = Nothing
10215:
        MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault
10220:
        Exit Sub
10225:
Trata_Erro:
10230:
        vErro = CR77Lib.oErr.CR_ExibeErros(Err.Number, Err.Description, vbCritical, "sMarcaBancos - Linha: " & Erl(), 0)
10235:
        ' The numbered labels give Erl a value, so the dialog can show the failing line. A reply
        ' of 5 resumes at the next statement.
        If vErro = 5 Then Resume Next
10240:
        Resume Saida
    End Sub
End Class
