' Maintains the company's eSocial parameter list in a flex grid and drives insert, edit and delete
' through a toolbar handler. Grid clicks copy the selected row into the shared P_EmpESNroSeql,
' P_EmpESNomeParam and P_EmpESContParam globals. A modal edit dialog leaves its values in those
' same globals, and oParEmp then saves them. After each successful change, a simulated "show all"
' click reloads the grid, and the eSocial XML and batch paths are re-read into globals. The load
' event must set oParEmp's connection before sMostraGrid runs its first query.
Imports VBLibrary

Partial Friend Class f77ParametroEmpresaESocial
	Inherits VBLibrary.VB6Form
	'Propriedades obrigatórias
	Private oParEmp As New o77ParametroEmpresaESocial
	''' <summary>
	''' Filled in Form_Load from P_Priv.CadParamES and passed to every privilege check below.
	''' </summary>
	Private lsUsrPrivInd As String = "" 'Usuário tem privilégios de acesso indicado
	Private Report1 As CRRelMgr80.CRGerenciadorRelatorios

    <System.Diagnostics.DebuggerNonUserCode()> _
    Public Sub New()
        InitializeComponents()
    End Sub

    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub InitializeComponents()
        MyBase.ObjectIsInitializing = True
        InitializeComponent()
        MyBase.ObjectIsInitializing = False
    End Sub

    ''' <summary>
    ''' Every branch writes to the one shared oParEmp, so company and key fields are reassigned
    ''' before each Salva or Exclui.
    ''' </summary>
    Private Sub CRTBAR1_Clicado(ByVal Button As VBLibrary.VB6Button) Handles CRTBAR1.Clicado
        On Error GoTo TrataErro

        Select Case Button.Key
            Case "SAI"
                'Fecha a janela se clicar o botão Fecha
                Me.Close()
                Exit Sub
            Case "INCLUI"
                ' A failed privilege check exits directly, which also skips the path refresh after
                ' the Select.
                If CR77Lib.CR_f76ChecaUsrPriv(lsUsrPrivInd, CRSegMgr80.crEnumPrivilegios.crPrivEdita, 0) = False Then Exit Sub
                'Modo de Inclusão
                P_ModoOperacao = 1 'Inclusão
                Me.MousePointer = VBRUN.MousePointerConstants.vbHourglass
                ' The dialog is modal, so the code below runs only after it closes; a nonzero
                ' P_CodRetorno means the user confirmed.
                f77ParametroEmpresaESocialEdita.Show(1, Nothing)
                VB6Methods.DoEvents6()
                Me.Refresh()
                If P_CodRetorno <> 0 Then
                    With oParEmp
                        .EmpCodEmpresa = HSIS.CodEmpresa
                        .EmpNroSequencial = P_EmpESNroSeql
                        .EmpNomeParametro = P_EmpESNomeParam
                        .EmpConteudoParam = P_EmpESContParam
                        .Salva(1)
                        ' A Retorno above 2 shows an error and 0 audits and reloads the grid; 1 or
                        ' 2 do neither, but the S-1000 call below still runs.
                        If .Retorno > 2 Then
                            CR77Lib.oErr.CR_Msg(.Retorno, 16, "Salva")
                        ElseIf .Retorno() = 0 Then
                            CR77Lib.oAudit.CR_Registra("Parametros Empresa eSocial/Inclui/Nro:" & CStr(P_EmpESNroSeql) & "-" & P_EmpESNomeParam & ": " & P_EmpESContParam)
                            CRTBAR1.CR_ClicaBotao(CRToolBar80.crEnumTBBotoes.crTBBConsTodos)
                        End If
                        CR77Lib.oModObj.CR_f77CtrGerEventoAlt("S-1000")
                    End With
                End If
            Case "EDITA"
                ' Unlike the insert branch, a failed check jumps to L_Final, which skips the path
                ' refresh but still resets the pointer.
                If CR77Lib.CR_f76ChecaUsrPriv(lsUsrPrivInd, CRSegMgr80.crEnumPrivilegios.crPrivEdita, 0) = False Then GoTo L_Final
                ' Switches the toolbar to the same button pattern that a row click sets.
                CRTBAR1.CR_SetBarra("2112100")
                'Modo de Edição
                P_ModoOperacao = 0 'Edição
                f77ParametroEmpresaESocialEdita.Show(1, Nothing)
                VB6Methods.DoEvents6()
                Me.Refresh()
                If P_CodRetorno <> 0 Then
                    With oParEmp
                        .EmpCodEmpresa = HSIS.CodEmpresa
                        .EmpNroSequencial = P_EmpESNroSeql
                        .EmpNomeParametro = P_EmpESNomeParam
                        .EmpConteudoParam = P_EmpESContParam
                        ' Sequence 6 is validated before saving: only "S" or "N" is accepted, and
                        ' anything else aborts with no save and no audit.
                        If .EmpNroSequencial = 6 Then 'Adaptação para o eSocial mais recente
                            If .EmpConteudoParam <> "S" And .EmpConteudoParam <> "N" Then
                                VB6Methods.MsgBox6("Valores válidos S ou N", MsgBoxStyle.Information, Nothing)
                                GoTo L_Final
                            End If
                        End If
                        .Salva(2)
                        If .Retorno > 2 Then
                            CR77Lib.oErr.CR_Msg(.Retorno, 16, "Salva")
                        ElseIf .Retorno() = 0 Then
                            CR77Lib.oAudit.CR_Registra("Parametros Empresa eSocial/Edita/Nro:" & CStr(P_EmpESNroSeql) & "-" & P_EmpESNomeParam & ": " & P_EmpESContParam)
                            CRTBAR1.CR_ClicaBotao(CRToolBar80.crEnumTBBotoes.crTBBConsTodos)
                        End If
                        CR77Lib.oModObj.CR_f77CtrGerEventoAlt("S-1000")
                    End With
                End If
            Case "EXCLUI"
                If CR77Lib.CR_f76ChecaUsrPriv(lsUsrPrivInd, CRSegMgr80.crEnumPrivilegios.crPrivExclui, 0) = False Then Exit Sub
                ' The return value 6 is the standard Yes answer of a Yes/No message box.
                If CR77Lib.oErr.CR_Msg(12, 292, "Exclusão") = 6 Then  'Exclusão
                    Me.MousePointer = VBRUN.MousePointerConstants.vbHourglass
                    ' The key comes from column 0 of the current grid row, so a row should be
                    ' selected first; empty text makes CShort raise, and the error handler takes
                    ' over.
                    grCot.Col = 0
                    P_EmpESNroSeql = CShort(grCot.Text)
                    With oParEmp
                        .EmpCodEmpresa = HSIS.CodEmpresa
                        .EmpNroSequencial = P_EmpESNroSeql
                        .Exclui()
                        If .Retorno = 0 Then
                            CR77Lib.oAudit.CR_Registra("Parametros Empresa eSocial/Exclui/Nro:" & CStr(P_EmpESNroSeql))
                            CRTBAR1.CR_ClicaBotao(CRToolBar80.crEnumTBBotoes.crTBBConsTodos)
                            CR77Lib.oModObj.CR_f77CtrGerEventoAlt("S-1000")
                        End If
                    End With
                    Me.MousePointer = VBRUN.MousePointerConstants.vbDefault
                End If
            Case "CANCELA"
                ' Restores the toolbar pattern set at load, clears the filter and requeries.
                CRTBAR1.CR_SetBarra("1222200")
                P_ModoOperacao = 0
                txCampo.Text = ""
                sMostraGrid()
            Case "IMPRIME"

        End Select

        ' Runs after every branch that did not exit early, so these globals always hold the
        ' parameters currently stored for sequences 4 and 5.
        gCaminhoGeraXMLeSocial = CR77Lib.oModObj.CR_f77GetParamEmpESocial(HSIS.CodEmpresa, 4)
        gCaminhoGeraLOTEeSocial = CR77Lib.oModObj.CR_f77GetParamEmpESocial(HSIS.CodEmpresa, 5)

L_Final:
        Me.MousePointer = VBRUN.MousePointerConstants.vbDefault
        Exit Sub
TrataErro:
        CR77Lib.oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Operação", 0)
        Resume L_Final
    End Sub

    ''' <summary>
    ''' Sets the privilege key, connection and grid layouts before the first query; sMostraGrid
    ''' needs oParEmp.BD and TipoBanco already set.
    ''' </summary>
    Private Sub Form_Load() Handles MyBase.Load

        Me.Icon = FMDI.Icon
        Me.Left = 45
        Me.Top = 45
        lsUsrPrivInd = P_Priv.CadParamES
        Report1 = New CRRelMgr80.CRGerenciadorRelatorios()
        CR_s77SetRPreviewDim(Report1, Me.Caption)

        CRTBAR1.CR_MostraTitulo(HSIS.MostraTituloTBar)
        CRTBAR1.CR_SetBarra("1222200")
        oParEmp.BD = HSIS.BDConexao
        oParEmp.TipoBanco = HSIS.BDClasse
        With grCot
            .Cols = 3
            ' Sizes the row count to the visible height at 240 per row; for example, a height of
            ' 2400 gives 10 rows, with row 0 as the header.
            .Rows = CInt(grCot.Height / 240)
            .set_FixedAlignment(0, MSFlexGridLib.AlignmentSettings.flexAlignLeftBottom)
            .set_FixedAlignment(1, MSFlexGridLib.AlignmentSettings.flexAlignLeftBottom)
            .set_FixedAlignment(2, MSFlexGridLib.AlignmentSettings.flexAlignLeftBottom)
            .set_ColWidth(0, 750)
            .set_ColWidth(1, 4500)
            .set_ColWidth(2, 6000)
        End With
        ' grCotAux is a header-only copy of grCot, shown while grCot is hidden during loading.
        With grCotAux
            .Top = 1680
            .Cols = 3
            .Rows = 40
            .Rows = CInt(grCot.Height / 240)
            .set_FixedAlignment(0, MSFlexGridLib.AlignmentSettings.flexAlignLeftBottom)
            .set_FixedAlignment(1, MSFlexGridLib.AlignmentSettings.flexAlignLeftBottom)
            .set_FixedAlignment(2, MSFlexGridLib.AlignmentSettings.flexAlignLeftBottom)
            .set_ColWidth(0, 750)
            .set_ColWidth(1, 4500)
            .set_ColWidth(2, 6000)
        End With
        sMostraGrid()

    End Sub

    Private Sub Form_Unload(ByRef Cancel As Short) Handles MyBase.Unload
        Me.MousePointer = VBRUN.MousePointerConstants.vbHourglass
        On Error Resume Next
        Me.MousePointer = VBRUN.MousePointerConstants.vbDefault
    End Sub

    ''' <summary>
    ''' A click on an empty row triggers the show-all button. Otherwise, the row's three cells are
    ''' copied into the shared globals that the edit and delete branches use.
    ''' </summary>
    Private Sub grCot_Click() Handles grCot.Click
        grCot.Col = 0
        If Trim(grCot.Text) = "" Then
            CRTBAR1.CR_ClicaBotao(CRToolBar80.crEnumTBBotoes.crTBBConsTodos)
        Else
            P_EmpESNroSeql = CShort(grCot.Text)
            grCot.Col = 1
            P_EmpESNomeParam = grCot.Text
            grCot.Col = 2
            P_EmpESContParam = grCot.Text
            grCot.Col = 0
            CRTBAR1.CR_SetBarra("2112100")
            ' Extends the selection across every column, so the whole row shows as selected.
            grCot.ColSel = grCot.Cols - 1
        End If

    End Sub

    ''' <summary>
    ''' After a privilege check, it copies the row like a single click and then triggers the Edita
    ''' button, which opens the edit dialog.
    ''' </summary>
    Private Sub grCot_DblClick() Handles grCot.DblClick
        On Error GoTo TrataErro
        With grCot
            .Col = 0
            If Trim(.Text) <> "" Then
                If CR77Lib.CR_f76ChecaUsrPriv(lsUsrPrivInd, CRSegMgr80.crEnumPrivilegios.crPrivEdita, 0) = True Then
                    Me.MousePointer = VBRUN.MousePointerConstants.vbHourglass
                    P_EmpESNroSeql = CShort(.Text)
                    .Col = 1
                    P_EmpESNomeParam = .Text
                    .Col = 2
                    P_EmpESContParam = .Text
                    .Col = 0
                    .ColSel = .Cols - 1
                    CRTBAR1.CR_ClicaBotao(CRToolBar80.crEnumTBBotoes.crTBBEdita)
                End If
            End If
        End With
L_Final:
        Me.MousePointer = VBRUN.MousePointerConstants.vbDefault
        Exit Sub
TrataErro:
        CR77Lib.oErr.CR_TrataErros(Err.Number, ErrorToString(), 0, "Atualização")
        Resume L_Final
    End Sub

    ''' <summary>
    ''' Hides grCot behind grCotAux and reloads it from oParEmp. grCot is shown again only when the
    ''' query returns rows. With no rows or an error, grCotAux stays in view.
    ''' </summary>
    Private Sub sMostraGrid()

        On Error GoTo TrataErro

        Me.grCot.Visible = False
        Me.grCotAux.Visible = True
        Me.MousePointer = VBRUN.MousePointerConstants.vbHourglass
        grCot.Clear()
        sMontaCabec()
        With oParEmp
            .EmpCodEmpresa = HSIS.CodEmpresa
            ' String concatenation: an empty filter becomes "0", and "12" becomes "012".
            .EmpNroSequencial = 0 & txCampo.Text
            .TotalSet = True
            .MontaSet()
        End With
        If oParEmp.Retorno() = 0 Then
            Dim liLinha As Short
            liLinha = 1
            With oParEmp
                ' Reads rows with LeProximo until Retorno becomes nonzero, and writes them from
                ' row 1 down because row 0 holds the header.
                While .Retorno() = 0
                    grCot.Row = liLinha
                    grCot.Col = 0
                    grCot.set_ColAlignment(0, MSFlexGridLib.AlignmentSettings.flexAlignLeftBottom)
                    grCot.Text = CStr(.EmpNroSequencial)
                    grCot.Col = 1
                    grCot.set_ColAlignment(1, MSFlexGridLib.AlignmentSettings.flexAlignLeftTop)
                    grCot.Text = .EmpNomeParametro
                    grCot.Col = 2
                    grCot.set_ColAlignment(2, MSFlexGridLib.AlignmentSettings.flexAlignLeftTop)
                    grCot.Text = .EmpConteudoParam
                    liLinha = liLinha + 1
                    ' Grows the grid one row ahead of the data. With Rows = 10, writing row 9
                    ' moves liLinha to 10, which is above 9, so Rows becomes 11.
                    If liLinha > grCot.Rows - 1 Then
                        grCot.Rows = liLinha + 1
                    End If
                    .LeProximo()
                End While
            End With
            Me.grCot.Visible = True
            Me.grCotAux.Visible = False
            Me.MousePointer = VBRUN.MousePointerConstants.vbDefault

        Else
            Me.MousePointer = VBRUN.MousePointerConstants.vbDefault
            CRTBAR1.CR_SetBarra("1222200")
        End If

        Exit Sub
TrataErro:
        CR77Lib.oErr.CR_TrataErros(Err.Number, ErrorToString(), 0, "Exibição da Tela")
        Me.MousePointer = VBRUN.MousePointerConstants.vbDefault

    End Sub

    ''' <summary>
    ''' Writes the same three header captions into both grids, and resets grCotAux to 40 rows.
    ''' </summary>
    Private Sub sMontaCabec()
        With grCot
            .Row = 0
            .Col = 0
            .Text = "#"
            .Col = 1
            .Text = "Nome do Parâmetro"
            .Col = 2
            .Text = "Conteúdo do Parâmetro"
        End With

        With grCotAux
            .Row = 0
            .Col = 0
            .Text = "#"
            .Col = 1
            .Text = "Nome do Parâmetro"
            .Col = 2
            .Text = "Conteúdo do Parâmetro"
            .Rows = 40
        End With

    End Sub

    ''' <summary>
    ''' Each edit requeries immediately, so the grid follows the typed sequence number.
    ''' </summary>
    Private Sub txCampo_Change() Handles txCampo.Change
        sMostraGrid()
    End Sub

    Private Sub txCampo_KeyPress(ByRef KeyAscii As Short) Handles txCampo.KeyPress
        ' Keeps only ASCII 48 to 57 (the digits 0 to 9) and 8 (backspace), and cancels any other
        ' key by setting it to 0.
        If (KeyAscii < 48 Or KeyAscii > 57) And KeyAscii <> 8 Then KeyAscii = 0
        'back space
    End Sub
End Class
