' Shows and edits one process record held in oProcESoc. Form_Load connects the object, fills the
' branch and decision lists, reads the municipality code mask and the municipality source option,
' then calls sMostraTela: 1 opens a blank new record, 0 loads P_eprNrProcesso for P_eprNroFilial.
' sMostraTela clears or fills the controls and sets lfModoEdicao, and raises lfLoading while it
' fills them. The Change and Click handlers ignore changes while lfLoading is raised; otherwise
' they set the edited state (lfModoEdicao 2) and enable Save and Cancel on CRTBAR1. The process
' type options rebuild the decision list, PL1 picks the state and municipality, and QueryUnload
' offers to save while lfModoEdicao is nonzero.
Option Explicit On
Imports VB = Microsoft.VisualBasic
Imports VBLibrary

Partial Friend Class f77ProcessoCadastroEdita
    Inherits VB6Form

    ''' <summary>
    ''' Record object shared by the form. Form_Load gives it the connection and database class, and
    ''' sMostraTela sets its company, branch and process number keys before MontaSet fills its
    ''' properties.
    ''' </summary>
    Private oProcESoc As New o77EsoProcessoESocial

    ' Variaveis referenciadas no caso de change de tela
    '   Tipo de operação e indicador de edição

    Private lfModoEdicao As Short
    ''' <summary>
    ''' Set to True by sMostraTela(2) and cleared by sMostraTela(3). While it is nonzero, every
    ''' Change handler and most Click handlers exit before touching lfModoEdicao or the toolbar.
    ''' </summary>
    Private lfTbVz As Short
    ''' <summary>
    ''' Raised while the form fills controls in code, so the handlers do not treat those changes as
    ''' user edits. Form_Load and sMostraTela lower it again at their Exit labels.
    ''' </summary>
    Private lfLoading As Short

    ''' <summary>
    ''' Branch number of the record. Form_Load takes it from P_eprNroFilial, sMostraTela reloads it
    ''' from the same parameter, and cbFilial_Click overwrites it with the ItemData of the chosen
    ''' combo row.
    ''' </summary>
    Private iNroFilial As Short
    ''' <summary>
    ''' Display format and input mask for the municipality code box, both filled by
    ''' CR_fGetMascEdicao in Form_Load. The format is applied when the code is shown, and the mask
    ''' only while the box has focus.
    ''' </summary>
    Private CodMnIBGEformat As String = ""
    Private CodMnIBGEmask As String = ""

    ''' <summary>
    ''' Branch number read from the company's eSocial parameter 1. When it matches a combo row,
    ''' Form_Load selects that row and locks cbFilial.
    ''' </summary>
    Private iFilialResp As Short
    ''' <summary>
    ''' Zero makes the municipality picklist read CAD_MUNICIPIO. Any other value makes it read
    ''' localities of type 'M' from CAD_END_LOCALIDADE.
    ''' </summary>
    Private iMunicipioCorreios As Short

    ' -------------------------------
    ' Carrega dados da tela
    ' -------------------------------

    Private Sub sMostraTela(pOper As Short)

        On Error GoTo TrataErro
        Dim iCol As Short
        Dim I As Integer

        Me.MousePointer = VBRUN.MousePointerConstants.vbHourglass

        Select Case pOper
            Case 1          ' Inserir
                CRTBAR1.CR_SetBotao(CRToolBar80.crEnumTBBotoes.crTBSalvar, CRToolBar80.crEnumTBBotaoStatus.crTBSTEnabled)
                CRTBAR1.CR_SetBotao(CRToolBar80.crEnumTBBotoes.crTBCancelar, CRToolBar80.crEnumTBBotaoStatus.crTBSTEnabled)
                ' Mode 1 marks a new record. The handlers never downgrade it to 2, and QueryUnload
                ' still asks to save while it is set.
                lfModoEdicao = 1

                ' This Exit Sub at the end of the insert branch leaves lfLoading raised. Form_Load
                ' lowers it at its own Exit_Sub label after this call returns.
                lfLoading = True
                With oProcESoc
                    .CodEmpresa = HSIS.CodEmpresa
                    .NroFilial = iNroFilial
                End With

                txNrProcesso.Text = ""
                txCodSusp.Text = ""
                opTpProcesso(0).Value = True
                txeDtInicio.Text = ""
                txeDtEncerramento.Text = ""
                cbIndDecisao.ListIndex = -1
                txeDtDecisao.Text = ""
                opIndDeposito(0).Value = True
                txUFVaraProcJud.Text = ""
                txeCodMunicProcJud.Mask = ""
                ' The mask is cleared before Format and Text are assigned, so the box holds
                ' unmasked text shown through the display format. txeCodMunicProcJud_GotFocus
                ' swaps them back for typing.
                txeCodMunicProcJud.Format = CodMnIBGEformat
                txeCodMunicProcJud.Text = ""
                txIdVaraProcJud.Text = ""
                opIndAutoria(0).Value = True
                chkDesabilitado.Value = VBRUN.CheckBoxConstants.vbUnchecked
                txObservacao.Text = ""
                cboMateria.ListIndex = -1

                txNrProcesso.Enabled = True
                ' Only a new record lets the process number be typed. Every other path disables
                ' txNrProcesso so the key cannot change.
                txNrProcesso.SetFocus()

                Me.MousePointer = VBRUN.MousePointerConstants.vbDefault
                Exit Sub

            Case 2          ' Alterar
                ' From here on the Change handlers and most Click handlers do nothing until
                ' sMostraTela(3) clears this flag. opTpProcesso_Click does not check it.
                lfTbVz = True
                lfLoading = True
                cboMateria.ListIndex = -1
                txNrProcesso.Text = ""
                txCodSusp.Text = ""
                opTpProcesso(0).Value = True
                txeDtInicio.Text = ""
                txeDtEncerramento.Text = ""
                ' Unlike the insert branch, this preselects the first decision row rather than
                ' leaving the combo empty.
                cbIndDecisao.ListIndex = 0
                txeDtDecisao.Text = ""
                opIndDeposito(0).Value = True
                txUFVaraProcJud.Text = ""
                txeCodMunicProcJud.Mask = ""
                txeCodMunicProcJud.Format = CodMnIBGEformat
                txeCodMunicProcJud.Text = ""
                txIdVaraProcJud.Text = ""
                opIndAutoria(0).Value = True
                txObservacao.Text = ""
                chkDesabilitado.Value = VBRUN.CheckBoxConstants.vbUnchecked

                cbFilial.Enabled = False
                txNrProcesso.Enabled = False

                CRTBAR1.CR_SetBotao(CRToolBar80.crEnumTBBotoes.crTBSalvar, CRToolBar80.crEnumTBBotaoStatus.crTBSTEnabled)
                CRTBAR1.CR_SetBotao(CRToolBar80.crEnumTBBotoes.crTBCancelar, CRToolBar80.crEnumTBBotaoStatus.crTBSTEnabled)
                lfModoEdicao = 0
                ' Jumps straight to the exit, so this branch ends with cleared fields and does not
                ' read the record.
                GoTo Exit_SUb

            Case 4          ' save
                CRTBAR1.CR_SetBotao(CRToolBar80.crEnumTBBotoes.crTBSalvar, CRToolBar80.crEnumTBBotaoStatus.crTBSTDisabled)
                CRTBAR1.CR_SetBotao(CRToolBar80.crEnumTBBotoes.crTBCancelar, CRToolBar80.crEnumTBBotaoStatus.crTBSTDisabled)
                lfModoEdicao = 0

            Case 3          ' Cancela
                lfTbVz = 0
                CRTBAR1.CR_SetBotao(CRToolBar80.crEnumTBBotoes.crTBSalvar, CRToolBar80.crEnumTBBotaoStatus.crTBSTDisabled)
                CRTBAR1.CR_SetBotao(CRToolBar80.crEnumTBBotoes.crTBCancelar, CRToolBar80.crEnumTBBotaoStatus.crTBSTDisabled)
                lfModoEdicao = 0

        End Select

        ' Raised again before filling controls, so each assignment below is ignored by the change
        ' handlers.
        lfLoading = True

        With oProcESoc
            .CodEmpresa = HSIS.CodEmpresa
            .NroFilial = P_eprNroFilial
            iNroFilial = P_eprNroFilial
            .nrProcesso = P_eprNrProcesso
            .TotalSet = False
            ' TotalSet is set to False before MontaSet is called. When Retorno comes back nonzero,
            ' the jump below leaves every control as it was.
            .MontaSet()
            If .Retorno Then
                GoTo Exit_SUb
            End If
            ' A nonzero branch selects the combo row whose ItemData equals it and leaves the
            ' selection unchanged when no row matches. Branch 0 selects the first row.
            If iNroFilial Then
                For iCol = 0 To cbFilial.ListCount - 1
                    If cbFilial.ItemData(iCol) = iNroFilial Then
                        cbFilial.ListIndex = iCol
                        Exit For
                    End If
                Next
            Else
                cbFilial.ListIndex = 0
            End If

            txNrProcesso.Text = .nrProcesso
            txCodSusp.Text = .CodSusp
            ' tpProcesso 1 to 4 maps to option index 0 to 3. Any other value leaves the current
            ' option selected.
            If .tpProcesso = 1 Then
                opTpProcesso(0).Value = True
            ElseIf .tpProcesso = 2 Then
                opTpProcesso(1).Value = True
            ElseIf .tpProcesso = 3 Then
                opTpProcesso(2).Value = True
            ElseIf .tpProcesso = 4 Then
                opTpProcesso(3).Value = True
            End If
            txeDtInicio.Text = .DtInicio
            txeDtEncerramento.Text = .DtEncerramento
            ' The decision code is the number in the first two characters of each row. For
            ' example, "14 - Contestação Administrativa FAP" gives Val("14") = 14, so a stored
            ' IndDecisao of 14 selects that row. With no match the selection stays as it was. The
            ' lookup runs after the type option is set, so it searches the list built for that
            ' type.
            For I = 0 To cbIndDecisao.ListCount - 1
                If Val(VB.Left(cbIndDecisao.List(I), 2)) = Val(.IndDecisao) Then
                    cbIndDecisao.ListIndex = I
                    Exit For
                End If
            Next
            txeDtDecisao.Text = .dtDecisao

            If .indDeposito = 1 Then
                opIndDeposito(0).Value = True
            ElseIf .indDeposito = 2 Then
                opIndDeposito(1).Value = True
            End If
            txUFVaraProcJud.Text = .UFVaraProcJud
            txeCodMunicProcJud.Mask = ""
            txeCodMunicProcJud.Format = CodMnIBGEformat
            txeCodMunicProcJud.Text = .CodMunicProcJud
            txIdVaraProcJud.Text = .IdvaraProcJud
            ' Only autoria 1 selects the first option. Every other value, zero included, selects
            ' the second.
            If .IndAutoriaProcJud = 1 Then opIndAutoria(0).Value = True Else opIndAutoria(1).Value = True
            ' The two stored observation parts are joined into one text box.
            txObservacao.Text = .Observacao1 & .Observacao2
            chkDesabilitado.Value = .Habilitado

            ' Materia codes 1 to 8 select rows 0 to 7, and 99 selects row 8. A positive code
            ' outside these leaves the previous selection. Zero or negative clears the combo.
            If .IndMatProc > 0 Then
                Select Case .IndMatProc
                    Case 1 : cboMateria.ListIndex = 0
                    Case 2 : cboMateria.ListIndex = 1
                    Case 3 : cboMateria.ListIndex = 2
                    Case 4 : cboMateria.ListIndex = 3
                    Case 5 : cboMateria.ListIndex = 4
                    Case 6 : cboMateria.ListIndex = 5
                    Case 7 : cboMateria.ListIndex = 6
                    Case 8 : cboMateria.ListIndex = 7
                    Case 99 : cboMateria.ListIndex = 8
                End Select
            Else
                cboMateria.ListIndex = -1
            End If

            cbFilial.Enabled = False
            txNrProcesso.Enabled = False

        End With

' Shared exit for the fill paths. It ends the loading phase, so changes made from now on count as
' edits.
Exit_SUb:
        lfLoading = False
        Me.MousePointer = VBRUN.MousePointerConstants.vbDefault
        Exit Sub

' CR_TrataErros decides what happens. On vbIgnore the statement after the failing one runs; any
' other answer restores the pointer and leaves the routine.
TrataErro:
        ' Mostra mensagem
        Select Case oErr.CR_TrataErros(Err.Number, ErrorToString(), 0, "Exibição da Tela")
            Case vbIgnore : Resume Next
        End Select
        Me.MousePointer = VBRUN.MousePointerConstants.vbDefault

    End Sub

    ''' <summary>
    ''' Keeps iNroFilial in step with the chosen branch row. This is the value that sMostraTela(1)
    ''' copies into oProcESoc.NroFilial.
    ''' </summary>
    Private Sub cbFilial_Click() Handles cbFilial.Click
        iNroFilial = cbFilial.ItemData(cbFilial.ListIndex)
    End Sub

    Private Sub cbIndDecisao_Click() Handles cbIndDecisao.Click

        ' Standard guard used by the edit handlers below. They stay silent while the form is
        ' loading or lfTbVz is set. Otherwise, a record that is not new (mode not 1) becomes
        ' edited (mode 2), and Save and Cancel are enabled.
        If lfLoading Or lfTbVz Then Exit Sub

        If lfModoEdicao <> 1 Then
            lfModoEdicao = 2
            CRTBAR1.CR_SetBotao(CRToolBar80.crEnumTBBotoes.crTBSalvar, CRToolBar80.crEnumTBBotaoStatus.crTBSTEnabled)
            CRTBAR1.CR_SetBotao(CRToolBar80.crEnumTBBotoes.crTBCancelar, CRToolBar80.crEnumTBBotaoStatus.crTBSTEnabled)
        End If
    End Sub
    Private Sub cboMateria_Click() Handles cboMateria.Click

        ' Same edit-tracking rule as cbIndDecisao_Click, applied to the materia combo.
        If lfLoading Or lfTbVz Then Exit Sub

        If lfModoEdicao <> 1 Then
            lfModoEdicao = 2
            CRTBAR1.CR_SetBotao(CRToolBar80.crEnumTBBotoes.crTBSalvar, CRToolBar80.crEnumTBBotaoStatus.crTBSTEnabled)
            CRTBAR1.CR_SetBotao(CRToolBar80.crEnumTBBotoes.crTBCancelar, CRToolBar80.crEnumTBBotaoStatus.crTBSTEnabled)
        End If
    End Sub

    Private Sub chkDesabilitado_Click() Handles chkDesabilitado.Click
        ' Same edit-tracking rule, applied to the disabled check box.
        If lfLoading Or lfTbVz Then Exit Sub

        If lfModoEdicao <> 1 Then
            lfModoEdicao = 2
            CRTBAR1.CR_SetBotao(CRToolBar80.crEnumTBBotoes.crTBSalvar, CRToolBar80.crEnumTBBotaoStatus.crTBSTEnabled)
            CRTBAR1.CR_SetBotao(CRToolBar80.crEnumTBBotoes.crTBCancelar, CRToolBar80.crEnumTBBotaoStatus.crTBSTEnabled)
        End If
    End Sub

    ''' <summary>
    ''' Configures the shared picklist PL1 for the button pressed: index 0 lists states, index 1
    ''' lists municipalities. PL1_Change receives the choice. PL1.Indice carries the index so that
    ''' handler knows which field to fill.
    ''' </summary>
    Private Sub cmdPlist_Click(ByRef Index As Short)
        ' ------------------------------------------------------------
        '   Evento:     Click duas Picklists
        ' ------------------------------------------------------------
        Dim sSQL As String = ""

        Me.MousePointer = VBRUN.MousePointerConstants.vbHourglass
        ' Inicializa
        PL1.DBConexao = HSIS.BDConexao
        PL1.DBClasse = HSIS.BDClasse

        PL1.Indice = Index

        Select Case Index

            Case 0
                PL1.Tipo = CRPLst80.crEnumTipoPickList.crTipoOrdCod
                PL1.Titulo = "Estados"
                PL1.Sql = "ESTADO"

            Case 1        'Municipio

                ' Both municipality sources show state, name and code columns. They differ only in
                ' table and field names, chosen by iMunicipioCorreios.
                If iMunicipioCorreios = 0 Then
                    PL1.Tipo = CRPLst80.crEnumTipoPickList.crTipoSqlQry
                    PL1.Titulo = "Municípios"
                    PL1.TituloCol1 = "Estado"
                    PL1.TituloCol2 = "Denominação"
                    PL1.TituloCol3 = "Cód.Municipio"
                    sSQL = "CAD_MUNICIPIO"
                    If txUFVaraProcJud.Text <> "" Then
                        ' An entered state narrows the list. Single quotes are doubled before the
                        ' text goes into the SQL: state SP gives "CAD_MUNICIPIO WHERE Estado =
                        ' 'SP'".
                        sSQL = sSQL & " WHERE Estado = '" & Replace(txUFVaraProcJud.Text, "'", "''") & "'"
                    End If
                    PL1.Sql = sSQL
                    PL1.Campo1 = "Estado"
                    PL1.Campo2 = "Denominacao"
                    PL1.Campo3 = "CodMunIBGE"
                    PL1.SqlOrdAlfa = "ORDER BY Estado, Denominacao ASC"

                Else
                    PL1.Tipo = CRPLst80.crEnumTipoPickList.crTipoSqlQry
                    PL1.Titulo = "Municípios"
                    PL1.TituloCol1 = "Estado"
                    PL1.TituloCol2 = "Denominação"
                    PL1.TituloCol3 = "Cód.Municipio"

                    sSQL = "CAD_END_LOCALIDADE"

                    ' Only localities of type 'M' are offered. The state filter is appended with
                    ' AND because a WHERE clause already exists.
                    sSQL = sSQL & " WHERE LOC_IN_TIPO_LOC = 'M'"

                    If txUFVaraProcJud.Text <> "" Then sSQL = sSQL & " AND UFE_SG = '" & Replace(txUFVaraProcJud.Text, "'", "''") & "'"

                    PL1.Sql = sSQL
                    PL1.Campo1 = "UFE_SG"
                    PL1.Campo2 = "LOC_NO"
                    ' The third column returns the municipality code, and PL1_Change copies it
                    ' into txeCodMunicProcJud.
                    PL1.Campo3 = "MUN_NU"
                    PL1.SqlOrdAlfa = "ORDER BY UFE_SG, LOC_NO ASC"

                End If

        End Select

        ' Monta picklist
        PL1.Ativa()

        Me.MousePointer = VBRUN.MousePointerConstants.vbDefault
    End Sub

    ''' <summary>
    ''' Runs once when the form opens. The order matters: it connects oProcESoc, loads branches,
    ''' reads the municipality source option, fills the default decision list and fetches the code
    ''' mask. Only then does it call sMostraTela, which relies on all of these.
    ''' </summary>
    Private Sub Form_Load() Handles MyBase.Load

        Dim iCol As Short
        Dim sParAuxTxt As String = ""

        Me.Icon = FMDI.Icon

        On Error GoTo TrataErro

        Call CR_s76CenterForm(Me)

        CRTBAR1.CR_MostraTitulo(HSIS.MostraTituloTBar)
        ' Toolbar layout string passed as is to CR_SetBarra.
        CRTBAR1.CR_SetBarra("0002200")

        ' Inicializa o objeto
        With oProcESoc
            .BD = HSIS.BDConexao
            .TipoBanco = HSIS.BDClasse
        End With

        ' Raised before filling the combos so their Click and Change handlers do not mark the
        ' record as edited.
        lfLoading = True

        ' Carrega Combo com as filiais e linha 0 (zero)
        Call oModObj.CR_sCarregaFiliais(cbFilial, 2)

        ' carregando filial resp
        iFilialResp = Val(oModObj.CR_f77GetParamEmpESocial(HSIS.CodEmpresa, 1))

        ' When the responsible branch from the parameters is present in the list, the branch is
        ' fixed to it and the user cannot pick another.
        For iCol = 0 To cbFilial.ListCount - 1
            If cbFilial.ItemData(iCol) = iFilialResp Then
                cbFilial.ListIndex = iCol
                cbFilial.Enabled = False
                Exit For
            End If
        Next

        Dim lResp As Short = oFAD.CR_fGetOpcaoModulo(1, 5, sParAuxTxt)

        ' When CR_f77ExisteColunaTabela reports no columns for CAD_END_LOCALIDADE, the option text
        ' is dropped. That forces iMunicipioCorreios to 0, so the picklist uses CAD_MUNICIPIO.
        If Not oModObj.CR_f77ExisteColunaTabela("CAD_END_LOCALIDADE", "*") Then
            sParAuxTxt = ""
        End If

        If sParAuxTxt = "" Then
            iMunicipioCorreios = 0
        Else
            ' The option text is read as a number. For example, "1" gives 1 and selects the
            ' locality table, while text that is not numeric gives Val = 0.
            iMunicipioCorreios = Val(sParAuxTxt)
        End If

        ' Default decision list, the same four rows that opTpProcesso_Click builds for the first
        ' process type, which new records start with.
        cbIndDecisao.Clear()
        cbIndDecisao.AddItem("03 - Depósito Administrativo do Montante Integral")
        cbIndDecisao.ItemData(cbIndDecisao.NewIndex) = 3
        cbIndDecisao.AddItem("14 - Contestação Administrativa FAP")
        cbIndDecisao.ItemData(cbIndDecisao.NewIndex) = 14
        cbIndDecisao.AddItem("90 - Decisão Definitiva a favor do contribuinte")
        cbIndDecisao.ItemData(cbIndDecisao.NewIndex) = 90
        cbIndDecisao.AddItem("92 - Sem suspensão da exigibilidade")
        cbIndDecisao.ItemData(cbIndDecisao.NewIndex) = 92

        ' A result above zero means no municipality code mask was obtained. The user is told, the
        ' toolbar is reset and loading stops before any record is shown.
        If (oModObj.CR_fGetMascEdicao(12, "global", CodMnIBGEmask, CodMnIBGEformat)) > 0 Then
            oErr.CR_Msg(34, vbInformation, "Crítica")
            CRTBAR1.CR_SetBarra("0")
            Exit Sub
        Else
            txeCodMunicProcJud.Format = CodMnIBGEformat
        End If

        ' Mode 0 opens a new record on the branch from P_eprNroFilial. Any other mode calls
        ' sMostraTela(0), which reads the existing record.
        If P_eprModoAbre = 0 Then
            iNroFilial = P_eprNroFilial
            If iNroFilial Then
                For iCol = 0 To cbFilial.ListCount - 1
                    If cbFilial.ItemData(iCol) = iNroFilial Then
                        cbFilial.ListIndex = iCol
                        Exit For
                    End If
                Next
            Else
                cbFilial.ListIndex = 0
            End If
            sMostraTela(1)
        Else
            sMostraTela(0)
        End If

Exit_Sub:
        lfLoading = False
        Exit Sub

' Any error while opening is reported through CR_TrataErros, and the form is then closed.
TrataErro:
        ' Trata erro de abertura
        oErr.CR_TrataErros(Err.Number, Err.Description, 0, "Abertura")
        Me.Close()
        Exit Sub

    End Sub

    ''' <summary>
    ''' Any nonzero lfModoEdicao (new or edited) asks whether to save. Yes triggers the toolbar Save
    ''' and sets Cancel so the form stays open. No lets the close go ahead without saving.
    ''' </summary>
    Private Sub Form_QueryUnload(ByRef Cancel As Short, ByRef UnloadMode As Short) Handles MyBase.QueryUnload

        ' --------------------------------------------------------------------
        '  Evento:     Descarregamento do Formulário
        '
        '  Observação:
        '              Pregunta se o usuario deseja sair, e qual opcao organizar
        ' --------------------------------------------------------------------

        ' Inicio do Procedimento
        ' ------------------------------------------------------------
        '   Quando o programador chama Unload o UnloadMode muda para
        '   1, assim, rotinas que o chamaram podem verificar se o
        '   programa se descarregou, ou foi fechado pelo usuario
        '   Sendo 1 por programa e 0 (constante) pelo usuario
        ' ------------------------------------------------------------

        If lfModoEdicao Then
            If VB6Methods.MsgBox6("Salva os dados?", MsgBoxStyle.Question + MsgBoxStyle.YesNo, "Aviso") = MsgBoxResult.Yes Then
                CRTBAR1.CR_ClicaBotao(CRToolBar80.crEnumTBBotoes.crTBSalvar)
                Cancel = 1
            End If
        End If

    End Sub

    Private Sub Form_Unload(ByRef Cancel As Short) Handles MyBase.Unload
        ' --------------------------------------------------------------------
        '  Evento:     Descarregamento do Formulário
        '
        '  Observação:
        '              Pregunta se o usuario deseja sair, e qual opcao organizar
        ' --------------------------------------------------------------------

        ' Inicio do Procedimento
        ' ------------------------------------------------------------
        '   Quando o programador chama Unload o UnloadMode muda para
        '   1, assim, rotinas que o chamaram podem verificar se o
        '   programa se descarregou, ou foi fechado pelo usuario
        '   Sendo 1 por programa e 0 (constante) pelo usuario
        ' ------------------------------------------------------------

        ' Descarrega a tela
        On Error Resume Next

        ' Only switches the pointer. Nothing is released here.
        Me.MousePointer = VBRUN.MousePointerConstants.vbHourglass

        Me.MousePointer = VBRUN.MousePointerConstants.vbDefault

    End Sub

    ''' <summary>
    ''' Same edit-tracking rule as the other handlers, applied to the autoria options.
    ''' </summary>
    Private Sub opIndAutoria_Click(ByRef Index As Short)
        'Ind autoria da ação judicial
        If lfLoading Or lfTbVz Then Exit Sub

        If lfModoEdicao <> 1 Then
            lfModoEdicao = 2
            CRTBAR1.CR_SetBotao(CRToolBar80.crEnumTBBotoes.crTBSalvar, CRToolBar80.crEnumTBBotaoStatus.crTBSTEnabled)
            CRTBAR1.CR_SetBotao(CRToolBar80.crEnumTBBotoes.crTBCancelar, CRToolBar80.crEnumTBBotaoStatus.crTBSTEnabled)
        End If
    End Sub


    ''' <summary>
    ''' Same edit-tracking rule, applied to the deposit options.
    ''' </summary>
    Private Sub opIndDeposito_Click(ByRef Index As Short)
        'Ind deposito judicial
        If lfLoading Or lfTbVz Then Exit Sub

        If lfModoEdicao <> 1 Then
            lfModoEdicao = 2
            CRTBAR1.CR_SetBotao(CRToolBar80.crEnumTBBotoes.crTBSalvar, CRToolBar80.crEnumTBBotaoStatus.crTBSTEnabled)
            CRTBAR1.CR_SetBotao(CRToolBar80.crEnumTBBotoes.crTBCancelar, CRToolBar80.crEnumTBBotaoStatus.crTBSTEnabled)
        End If
    End Sub

    ''' <summary>
    ''' Besides marking the record as edited (only when not loading, and without checking lfTbVz),
    ''' this handler always rebuilds the decision list and the number length for the chosen type.
    ''' Length by option index: 0 gives 21, 1 gives 20, 2 gives 10, 3 gives 16. Rebuilding clears
    ''' the selected decision, so code that sets the type must select the decision afterwards.
    ''' </summary>
    Private Sub opTpProcesso_Click(ByRef Index As Short)

        'Tp processo - idx 0 - administrativo / idx 1 - judicial / idx 2 NB / idx 3 FAP
        If lfModoEdicao <> 1 Then
            If lfLoading = False Then
                lfModoEdicao = 2
                CRTBAR1.CR_SetBotao(CRToolBar80.crEnumTBBotoes.crTBSalvar, CRToolBar80.crEnumTBBotaoStatus.crTBSTEnabled)
                CRTBAR1.CR_SetBotao(CRToolBar80.crEnumTBBotoes.crTBCancelar, CRToolBar80.crEnumTBBotaoStatus.crTBSTEnabled)
            End If
        End If

        ' The list is emptied first, so when no type option is set the decision combo stays empty.
        cbIndDecisao.Clear()
        If opTpProcesso(0).Value Then
            txNrProcesso.MaxLength = 21


            cbIndDecisao.AddItem("03 - Depósito Administrativo do Montante Integral")
            cbIndDecisao.ItemData(cbIndDecisao.NewIndex) = 3
            cbIndDecisao.AddItem("14 - Contestação Administrativa FAP")
            cbIndDecisao.ItemData(cbIndDecisao.NewIndex) = 14
            cbIndDecisao.AddItem("90 - Decisão Definitiva a favor do contribuinte")
            cbIndDecisao.ItemData(cbIndDecisao.NewIndex) = 90
            cbIndDecisao.AddItem("92 - Sem suspensão da exigibilidade")
            cbIndDecisao.ItemData(cbIndDecisao.NewIndex) = 92

        ElseIf opTpProcesso(1).Value Then
            ' Second type: 20 characters, with the judicial decision codes 1, 2, 4, 5 and 8 to 13,
            ' followed by 90 and 92.
            txNrProcesso.MaxLength = 20

            cbIndDecisao.AddItem("01 - Liminar em Mandado de Segurança")
            cbIndDecisao.ItemData(cbIndDecisao.NewIndex) = 1
            cbIndDecisao.AddItem("02 - Depósito Judicial do Montante Integral")
            cbIndDecisao.ItemData(cbIndDecisao.NewIndex) = 2
            cbIndDecisao.AddItem("04 - Antecipação de Tutela")
            cbIndDecisao.ItemData(cbIndDecisao.NewIndex) = 4
            cbIndDecisao.AddItem("05 - Liminar em Medida Cautelar")
            cbIndDecisao.ItemData(cbIndDecisao.NewIndex) = 5
            cbIndDecisao.AddItem("08 - Sentença em Mandado de Segurança Favorável ao Contribuinte")
            cbIndDecisao.ItemData(cbIndDecisao.NewIndex) = 8
            cbIndDecisao.AddItem("09 - Sentença em Ação Ordinária Favorável ao Contribuinte e Confirmada pelo TRF")
            cbIndDecisao.ItemData(cbIndDecisao.NewIndex) = 9
            cbIndDecisao.AddItem("10 - Acórdão do TRF Favorável ao Contribuinte")
            cbIndDecisao.ItemData(cbIndDecisao.NewIndex) = 10
            cbIndDecisao.AddItem("11 - Acórdão do STJ em Recurso Especial Favorável ao Contribuinte")
            cbIndDecisao.ItemData(cbIndDecisao.NewIndex) = 11
            cbIndDecisao.AddItem("12 - Acórdão do STF em Recurso Extraordinário Favorável ao Contribuinte")
            cbIndDecisao.ItemData(cbIndDecisao.NewIndex) = 12
            cbIndDecisao.AddItem("13 - Sentença 1ª instância não transitada em julgado com efeito suspensivo")
            cbIndDecisao.ItemData(cbIndDecisao.NewIndex) = 13

            cbIndDecisao.AddItem("90 - Decisão Definitiva a favor do contribuinte")
            cbIndDecisao.ItemData(cbIndDecisao.NewIndex) = 90
            cbIndDecisao.AddItem("92 - Sem suspensão da exigibilidade")
            cbIndDecisao.ItemData(cbIndDecisao.NewIndex) = 92


        ElseIf opTpProcesso(2).Value Then
            ' Third type: 10 characters. It is the only list holding codes 1 to 5, 8 to 14, 90 and
            ' 92 together.
            txNrProcesso.MaxLength = 10

            cbIndDecisao.AddItem("01 - Liminar em Mandado de Segurança")
            cbIndDecisao.ItemData(cbIndDecisao.NewIndex) = 1
            cbIndDecisao.AddItem("02 - Depósito Judicial do Montante Integral")
            cbIndDecisao.ItemData(cbIndDecisao.NewIndex) = 2
            cbIndDecisao.AddItem("03 - Depósito Administrativo do Montante Integral")
            cbIndDecisao.ItemData(cbIndDecisao.NewIndex) = 3
            cbIndDecisao.AddItem("04 - Antecipação de Tutela")
            cbIndDecisao.ItemData(cbIndDecisao.NewIndex) = 4
            cbIndDecisao.AddItem("05 - Liminar em Medida Cautelar")
            cbIndDecisao.ItemData(cbIndDecisao.NewIndex) = 5
            cbIndDecisao.AddItem("08 - Sentença em Mandado de Segurança Favorável ao Contribuinte")
            cbIndDecisao.ItemData(cbIndDecisao.NewIndex) = 8
            cbIndDecisao.AddItem("09 - Sentença em Ação Ordinária Favorável ao Contribuinte e Confirmada pelo TRF")
            cbIndDecisao.ItemData(cbIndDecisao.NewIndex) = 9
            cbIndDecisao.AddItem("10 - Acórdão do TRF Favorável ao Contribuinte")
            cbIndDecisao.ItemData(cbIndDecisao.NewIndex) = 10
            cbIndDecisao.AddItem("11 - Acórdão do STJ em Recurso Especial Favorável ao Contribuinte")
            cbIndDecisao.ItemData(cbIndDecisao.NewIndex) = 11
            cbIndDecisao.AddItem("12 - Acórdão do STF em Recurso Extraordinário Favorável ao Contribuinte")
            cbIndDecisao.ItemData(cbIndDecisao.NewIndex) = 12
            cbIndDecisao.AddItem("13 - Sentença 1ª instância não transitada em julgado com efeito suspensivo")
            cbIndDecisao.ItemData(cbIndDecisao.NewIndex) = 13
            cbIndDecisao.AddItem("14 - Contestação Administrativa FAP")
            cbIndDecisao.ItemData(cbIndDecisao.NewIndex) = 14
            cbIndDecisao.AddItem("90 - Decisão Definitiva a favor do contribuinte")
            cbIndDecisao.ItemData(cbIndDecisao.NewIndex) = 90
            cbIndDecisao.AddItem("92 - Sem suspensão da exigibilidade")
            cbIndDecisao.ItemData(cbIndDecisao.NewIndex) = 92


        ElseIf opTpProcesso(3).Value Then
            ' Fourth type: 16 characters, with the same four codes as the first type.
            txNrProcesso.MaxLength = 16

            cbIndDecisao.AddItem("03 - Depósito Administrativo do Montante Integral")
            cbIndDecisao.ItemData(cbIndDecisao.NewIndex) = 3
            cbIndDecisao.AddItem("14 - Contestação Administrativa FAP")
            cbIndDecisao.ItemData(cbIndDecisao.NewIndex) = 14
            cbIndDecisao.AddItem("90 - Decisão Definitiva a favor do contribuinte")
            cbIndDecisao.ItemData(cbIndDecisao.NewIndex) = 90
            cbIndDecisao.AddItem("92 - Sem suspensão da exigibilidade")
            cbIndDecisao.ItemData(cbIndDecisao.NewIndex) = 92
        End If


    End Sub

    ''' <summary>
    ''' Receives the picklist result. A false Status means nothing was chosen and no field changes.
    ''' Otherwise Indice 0 puts the first column (state) into the state box, and Indice 1 puts the
    ''' third column (municipality code) into the code box.
    ''' </summary>
    Private Sub PL1_Change(ByVal Indice As Short, ByVal Status As Boolean) Handles PL1.Change
        If Status = False Then
            Me.MousePointer = VBRUN.MousePointerConstants.vbDefault
            Exit Sub
        End If

        If Indice = 0 Then
            txUFVaraProcJud.Text = PL1.Retorno1
        ElseIf Indice = 1 Then
            txeCodMunicProcJud.Text = PL1.Retorno3
        End If

        Me.MousePointer = VBRUN.MousePointerConstants.vbDefault
    End Sub

    ''' <summary>
    ''' Same edit-tracking rule, applied to the suspension code text.
    ''' </summary>
    Private Sub txCodSusp_Change() Handles txCodSusp.Change

        If lfLoading Or lfTbVz Then Exit Sub

        If lfModoEdicao <> 1 Then
            lfModoEdicao = 2
            CRTBAR1.CR_SetBotao(CRToolBar80.crEnumTBBotoes.crTBSalvar, CRToolBar80.crEnumTBBotaoStatus.crTBSTEnabled)
            CRTBAR1.CR_SetBotao(CRToolBar80.crEnumTBBotoes.crTBCancelar, CRToolBar80.crEnumTBBotaoStatus.crTBSTEnabled)
        End If
    End Sub
    ''' <summary>
    ''' Also fires when PL1_Change writes the chosen code, so a municipality picked from the list
    ''' marks the record as edited.
    ''' </summary>
    Private Sub txeCodMunicProcJud_Change() Handles txeCodMunicProcJud.Change

        If lfLoading Or lfTbVz Then Exit Sub

        If lfModoEdicao <> 1 Then
            lfModoEdicao = 2
            CRTBAR1.CR_SetBotao(CRToolBar80.crEnumTBBotoes.crTBSalvar, CRToolBar80.crEnumTBBotaoStatus.crTBSTEnabled)
            CRTBAR1.CR_SetBotao(CRToolBar80.crEnumTBBotoes.crTBCancelar, CRToolBar80.crEnumTBBotaoStatus.crTBSTEnabled)
        End If
    End Sub

    ''' <summary>
    ''' While the box has focus the input mask applies and the display format is cleared.
    ''' sMostraTela sets them the other way round before showing a stored code.
    ''' </summary>
    Private Sub txeCodMunicProcJud_GotFocus() Handles txeCodMunicProcJud.GotFocus

        txeCodMunicProcJud.Mask = CodMnIBGEmask
        txeCodMunicProcJud.Format = ""
    End Sub


    ''' <summary>
    ''' Same edit-tracking rule, applied to the court identifier text.
    ''' </summary>
    Private Sub txIdVaraProcJud_Change() Handles txIdVaraProcJud.Change

        If lfLoading Or lfTbVz Then Exit Sub

        If lfModoEdicao <> 1 Then
            lfModoEdicao = 2
            CRTBAR1.CR_SetBotao(CRToolBar80.crEnumTBBotoes.crTBSalvar, CRToolBar80.crEnumTBBotaoStatus.crTBSTEnabled)
            CRTBAR1.CR_SetBotao(CRToolBar80.crEnumTBBotoes.crTBCancelar, CRToolBar80.crEnumTBBotaoStatus.crTBSTEnabled)
        End If
    End Sub
    ''' <summary>
    ''' Only reachable for a new record, because every other path disables this box. Under mode 1 it
    ''' does not change the mode.
    ''' </summary>
    Private Sub txNrProcesso_Change() Handles txNrProcesso.Change
        If lfLoading Or lfTbVz Then Exit Sub

        If lfModoEdicao <> 1 Then
            lfModoEdicao = 2
            CRTBAR1.CR_SetBotao(CRToolBar80.crEnumTBBotoes.crTBSalvar, CRToolBar80.crEnumTBBotaoStatus.crTBSTEnabled)
            CRTBAR1.CR_SetBotao(CRToolBar80.crEnumTBBotoes.crTBCancelar, CRToolBar80.crEnumTBBotaoStatus.crTBSTEnabled)
        End If
    End Sub

    ''' <summary>
    ''' Also fires for the state written by PL1_Change and for the upper-casing in the KeyDown
    ''' handler.
    ''' </summary>
    Private Sub txUFVaraProcJud_Change() Handles txUFVaraProcJud.Change

        If lfLoading Or lfTbVz Then Exit Sub

        If lfModoEdicao <> 1 Then
            lfModoEdicao = 2
            CRTBAR1.CR_SetBotao(CRToolBar80.crEnumTBBotoes.crTBSalvar, CRToolBar80.crEnumTBBotaoStatus.crTBSTEnabled)
            CRTBAR1.CR_SetBotao(CRToolBar80.crEnumTBBotoes.crTBCancelar, CRToolBar80.crEnumTBBotaoStatus.crTBSTEnabled)
        End If
    End Sub

    ''' <summary>
    ''' Same edit-tracking rule, applied to the decision date.
    ''' </summary>
    Private Sub txeDtDecisao_Change() Handles txeDtDecisao.Change

        If lfLoading Or lfTbVz Then Exit Sub

        If lfModoEdicao <> 1 Then
            lfModoEdicao = 2
            CRTBAR1.CR_SetBotao(CRToolBar80.crEnumTBBotoes.crTBSalvar, CRToolBar80.crEnumTBBotaoStatus.crTBSTEnabled)
            CRTBAR1.CR_SetBotao(CRToolBar80.crEnumTBBotoes.crTBCancelar, CRToolBar80.crEnumTBBotaoStatus.crTBSTEnabled)
        End If
    End Sub

    ''' <summary>
    ''' Same edit-tracking rule, applied to the closing date.
    ''' </summary>
    Private Sub txeDtEncerramento_Change() Handles txeDtEncerramento.Change

        If lfLoading Or lfTbVz Then Exit Sub

        If lfModoEdicao <> 1 Then
            lfModoEdicao = 2
            CRTBAR1.CR_SetBotao(CRToolBar80.crEnumTBBotoes.crTBSalvar, CRToolBar80.crEnumTBBotaoStatus.crTBSTEnabled)
            CRTBAR1.CR_SetBotao(CRToolBar80.crEnumTBBotoes.crTBCancelar, CRToolBar80.crEnumTBBotaoStatus.crTBSTEnabled)
        End If
    End Sub

    ''' <summary>
    ''' Same edit-tracking rule, applied to the start date.
    ''' </summary>
    Private Sub txeDtInicio_Change() Handles txeDtInicio.Change

        If lfLoading Or lfTbVz Then Exit Sub

        If lfModoEdicao <> 1 Then
            lfModoEdicao = 2
            CRTBAR1.CR_SetBotao(CRToolBar80.crEnumTBBotoes.crTBSalvar, CRToolBar80.crEnumTBBotaoStatus.crTBSTEnabled)
            CRTBAR1.CR_SetBotao(CRToolBar80.crEnumTBBotoes.crTBCancelar, CRToolBar80.crEnumTBBotaoStatus.crTBSTEnabled)
        End If

    End Sub

    ''' <summary>
    ''' Same edit-tracking rule, applied to the observation text, which sMostraTela fills from two
    ''' stored parts.
    ''' </summary>
    Private Sub txObservacao_Change() Handles txObservacao.Change
        If lfLoading Or lfTbVz Then Exit Sub

        If lfModoEdicao <> 1 Then
            lfModoEdicao = 2
            CRTBAR1.CR_SetBotao(CRToolBar80.crEnumTBBotoes.crTBSalvar, CRToolBar80.crEnumTBBotaoStatus.crTBSTEnabled)
            CRTBAR1.CR_SetBotao(CRToolBar80.crEnumTBBotoes.crTBCancelar, CRToolBar80.crEnumTBBotaoStatus.crTBSTEnabled)
        End If
    End Sub

    ' --------------------------------------------------------------
    ' Eventos
    ' --------------------------------------------------------------

    Private Sub txUFVaraProcJud_KeyDown(ByRef KeyCode As Short, ByRef Shift As Short) Handles txUFVaraProcJud.KeyDown

        ' Checks the state on Enter. Blank input is ignored. Otherwise the text is upper-cased and
        ' looked up in ESTADO. An empty description means the state is unknown, so message 24 is
        ' shown and focus returns to the box. The upper-cased text stays in place either way.
        Dim sDesc As String

        If KeyCode = System.Windows.Forms.Keys.Return Then
            If Trim(txUFVaraProcJud.Text) = "" Then
                Exit Sub
            End If

            txUFVaraProcJud.Text = UCase(txUFVaraProcJud.Text)

            sDesc = oModObj.CR_fGetDescrCarac("ESTADO", txUFVaraProcJud.Text)

            If sDesc = "" Then
                oErr.CR_Msg(24, vbInformation, "Crítica")
                txUFVaraProcJud.SetFocus()
            End If

        End If

    End Sub



End Class
