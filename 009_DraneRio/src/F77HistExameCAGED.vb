' Maintains a per-person history of medical-exam records, each keyed by person code, occurrence
' date and a two-letter occurrence code, and shows them in the grid grCot. Form_Load wires the
' data object oHstExameCAGED and the picklist to the session connection, then starts the CRMATR1
' selector. CRMATR1_Resposta stores the chosen person in the shared P_hcg* variables and fills the
' grid through sMostraGrid. Grid clicks copy a row's key into the edit fields, and CRTBAR1_Clicado
' runs insert, edit, delete, save, cancel and print from those fields. iModoEdicao carries insert
' or edit from INCLUI/EDITA to SALVA, and fLoading stops the Change handlers from resetting the
' toolbar while code fills fields.
#Region "Option's"

Option Strict Off
Option Explicit On

#End Region

Imports VBLibrary

Friend Class F77HistExameCAGED
    Inherits VBLibrary.VB6Form

#Region "Declarações"

    '=-=-=-=-=-=-=-=-=-=-=-=-=-=-=-=-=-=-=-=-=-=-=-=-=-=-=-=-=-=-=-=-=-=-=-=-=-=-=-=-=-=-=-=-=-=-=-=-=-=-=-=-=
    '
    ' Classes
    '  Matriculas.
    '=-=-=-=-=-=-=-=-=-=-=-=-=-=-=-=-=-=-=-=-=-=-=-=-=-=-=-=-=-=-=-=-=-=-=-=-=-=-=-=-=-=-=-=-=-=-=-=-=-=-=-=-=
    Dim oHstExameCAGED As New o77RglHstExmCaged
    '=-=-=-=-=-=-=-=-=-=-=-=-=-=-=-=-=-=-=-=-=-=-=-=-=-=-=-=-=-=-=-=-=-=-=-=-=-=-=-=-=-=-=-=-=-=-=-=-=-=-=-=-=
    '
    ' Variaveis de tela.
    '=-=-=-=-=-=-=-=-=-=-=-=-=-=-=-=-=-=-=-=-=-=-=-=-=-=-=-=-=-=-=-=-=-=-=-=-=-=-=-=-=-=-=-=-=-=-=-=-=-=-=-=-=
    Private fLoading As Boolean
    Private lsUsrPrivInd As String = ""
    ''' <summary>
    ''' Set to 1 by INCLUI and 0 by EDITA and CANCELA; SALVA passes it to Salva and uses it to
    ''' choose "Inclui" or "Edita" for the audit text.
    ''' </summary>
    Private iModoEdicao As Short
    Private dDataEntrada
    Private LotacMask As String = ""
    Private vtCodLotac() As String
    Private vtCnpjCei() As String

    ' Privados do tipo mascara.
    Private CGCFormat As String = ""
    ''' <summary>
    ''' Filled by Form_Load with the edit mask and format that CR_fGetMascEdicao returns for codes 4
    ''' and 5.
    ''' </summary>
    Private CGCMask As String = ""
    Private CEIFormat As String = ""
    Private CEIMask As String = ""

#End Region

    ''' <summary>
    ''' InitializeComponents sets ObjectIsInitializing around the designer call and wraps the single
    ''' button cmdPlist_002 in the cmdPlist control array.
    ''' </summary>
    <System.Diagnostics.DebuggerNonUserCode()> _
    Public Sub New()
        InitializeComponents()
    End Sub

    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub InitializeComponents()
        MyBase.ObjectIsInitializing = True
        InitializeComponent()
        cmdPlist = New VBLibrary.VB6ControlArray(Of VBLibrary.VB6CommandButton)(New VBLibrary.VB6CommandButton() {cmdPlist_002})
        MyBase.ObjectIsInitializing = False
    End Sub

#Region "Eventos"

    ''' <summary>
    ''' Opens a picklist over the "ESTADO" table; the choice comes back through PL1_Change and
    ''' errors through PL1_TrapError, and both of them restore the hourglass cursor set here.
    ''' </summary>
    Private Sub cmdPlist_Click(ByRef Index As Short)
        MousePointer = VBRUN.MousePointerConstants.vbHourglass

        '------------------------------------------------------
        'rotina de inicialização da chamada do picklist
        '------------------------------------------------------
        PL1.DBClasse = CR77LibLogin.HSIS.BDClasse
        PL1.DBConexao = CR77LibLogin.HSIS.BDConexao
        PL1.Tipo = CRPLst80.crEnumTipoPickList.crPLstEntidade
        PL1.Indice = Index
        PL1.Tipo = CRPLst80.crEnumTipoPickList.crPLstTabela
        PL1.Sql = "ESTADO"
        PL1.Titulo = "Estados"
        PL1.Ativa()

    End Sub

    ''' <summary>
    ''' Status True means a row was chosen; its first return value is uppercased into the CRM state
    ''' field. The cursor is reset on either outcome.
    ''' </summary>
    Private Sub PL1_Change(ByVal Indice As Short, ByVal Status As Boolean) Handles PL1.Change
        If Status Then
            txUFCRM.Text = UCase(PL1.Retorno1)
            MousePointer = VBRUN.MousePointerConstants.vbDefault
        Else
            MousePointer = VBRUN.MousePointerConstants.vbDefault
        End If
    End Sub

    ''' <summary>
    ''' Routes picklist failures to the shared error handler and clears the hourglass left by
    ''' cmdPlist_Click.
    ''' </summary>
    Private Sub PL1_TrapError(ByVal Tipo As Short, ByVal CodErro As Integer, ByVal Descricao As String, ByVal OndeOcorreu As String) Handles PL1.TrapError
        Call CR77Lib.oErr.CR_TrataErros(CodErro, Descricao, 16, "Picklist")
        MousePointer = VBRUN.MousePointerConstants.vbDefault
    End Sub

    Private Sub CRMATR1_Erro(ByVal CodErro As Integer, ByVal Descricao As String, ByVal Onde As String, ByVal Tipo As Short) Handles CRMATR1.Erro
        Dim DummyVar As Short = CR77Lib.oErr.CR_ExibeErros(CodErro, Descricao, 16, Onde, Tipo)
    End Sub

    ''' <summary>
    ''' DoEvents lets pending UI work finish before the selector's answer is handled.
    ''' </summary>
    Private Sub CRMATR1_Resposta(ByVal Status As Boolean) Handles CRMATR1.Resposta
        VB6Methods.DoEvents6()

        If Status = True Then
            ' These shared P_hcg* values are the person key that every later load, save, delete
            ' and audit entry reads.
            P_hcgCodPessoa = CRMATR1.CR_oCodPessoa
            P_hcgCodAgrupMatr = CRMATR1.CR_oCodAgrupMatr
            P_hcgNroMatricula = CRMATR1.CR_oMatricula
            P_hcgNroFilial = CRMATR1.CR_oNroFilial
            Call sMostraGrid()
        Else
            ' No person chosen: the key is set to -1, the grid is emptied, the toolbar is reset
            ' and the selector restarts with Candidato off, ready for a new choice.
            MousePointer = VBRUN.MousePointerConstants.vbHourglass
            ' Setting Rows to 1 drops every data row but keeps the header; the next line pads the
            ' grid with blank rows, e.g. a height of 2300 gives 2300 / 230 = 10 rows.
            grCot.Rows = 1
            grCot.Rows = grCot.Height / 230
            P_hcgCodPessoa = -1
            P_hcgNroMatricula = -1
            P_hcgNroFilial = 0
            CRTBAR1.CR_SetBarra("2222201")
            CRLibMatric.MATRIC.Candidato = False
            Call CRLibMatric.CR_fStartMATRIC(CRMATR1)
            MousePointer = VBRUN.MousePointerConstants.vbDefault
        End If

    End Sub
    ''' <summary>
    ''' Dispatches on the button key. Each data-changing branch checks the user's privilege first.
    ''' Any runtime error jumps to L35, which shows it and resumes at L34 so the cursor is always
    ''' restored.
    ''' </summary>
    Private Sub CRTBAR1_Clicado(ByVal Button As VBLibrary.VB6Button) Handles CRTBAR1.Clicado
        On Error GoTo L35

        Select Case Button.Key
            Case "SAI" ' Sair
                Me.Close()
                Exit Sub

            ' Insert clears the fields and opens the edit frame with the key fields enabled. It
            ' disables the grid and locks the selector so the person cannot change while a record
            ' is open.
            Case "INCLUI" ' Inclusao
                If CR77Lib.CR_f76ChecaUsrPriv(P_Priv.PagDiver, CRSegMgr80.crEnumPrivilegios.crPrivAlterar, 0) = False Then Exit Sub
                Call sLimpaTela()
                iModoEdicao = 1
                frEdicao.Caption = "Inclusão"
                frEdicao.Visible = True
                frEdicao.ZOrder(0)
                grCot.Enabled = False
                txeDataOcorrencia.Enabled = True
                cbOcorrencia.Enabled = True
                txCodPessoa.Text = P_hcgCodPessoa
                txeDataOcorrencia.SetFocus()
                CRTBAR1.CR_SetBarra("2222102")
                CRMATR1.CR_iBloqueado = True

            ' The edit key comes from the fields that grid_Click filled. MontaSet loads that
            ' single record, and a nonzero Retorno jumps to L9 without opening the frame.
            Case "EDITA" ' Edicao
                If CR77Lib.CR_f76ChecaUsrPriv(P_Priv.PagDiver, CRSegMgr80.crEnumPrivilegios.crPrivAlterar, 0) = False Then Exit Sub
                iModoEdicao = 0
                CRTBAR1.CR_SetBarra("2222102")

                With oHstExameCAGED
                    .CodPessoa = P_hcgCodPessoa
                    .DataOcorrencia = txeDataOcorrencia.FormattedText
                    ' Takes the two-letter code from the combo text, e.g. "RS - Rescisão" gives
                    ' "RS".
                    .Ocorrencia = Microsoft.VisualBasic.Left(cbOcorrencia.Text, 2)
                    .TotalSet = False
                    .MontaSet()

                    If .Retorno Then
                        GoTo L9
                    End If

                    frEdicao.Caption = "Edição"
                    frEdicao.Visible = True
                    frEdicao.ZOrder(0)
                    ' Raised while the loaded values are written into the controls so their Change
                    ' handlers leave the toolbar alone; it is cleared again before L9.
                    fLoading = True
                    grCot.Enabled = False
                    txCodPessoa.Text = .CodPessoa & ""
                    txeDataOcorrencia.Text = "" & .DataOcorrencia

                    ' Turns the stored code back into the same display text the grid and combo
                    ' use; a code outside these ten leaves the combo text unchanged.
                    Select Case .Ocorrencia
                        Case "AD"
                            cbOcorrencia.Text = "AD - Admissão"
                        Case "RS"
                            cbOcorrencia.Text = "RS - Rescisão"
                        Case "CE"
                            cbOcorrencia.Text = "CE - Cisão Entrada"
                        Case "CS"
                            cbOcorrencia.Text = "CS - Cisão Saída"
                        Case "FE"
                            cbOcorrencia.Text = "FE - Fusão Entrada"
                        Case "FS"
                            cbOcorrencia.Text = "FS - Fusão Saída"
                        Case "IE"
                            cbOcorrencia.Text = "IE - Incorporação Entrada"
                        Case "IS"
                            cbOcorrencia.Text = "IS - Incorporação Saída"
                        Case "TE"
                            cbOcorrencia.Text = "TE - Transferência Entrada"
                        Case "TS"
                            cbOcorrencia.Text = "TS - Transferência Saída"
                    End Select

                    txNumeroExame.Text = .NroExame & ""
                    txeDataExame.Text = "" & .DataExame
                    txCNPJLaboratorio.Text = .CNPJLab & ""
                    txUFCRM.Text = .ufCRM & ""
                    txCRM.Text = .CRM & ""

                    ' The date and occurrence identify the record, so they stay locked in edit
                    ' mode.
                    txeDataOcorrencia.Enabled = False
                    cbOcorrencia.Enabled = False
                    fLoading = False
                    CRMATR1.CR_iBloqueado = True
L9:
                End With


            ' Needs delete privilege and a confirmation answer of 6. The key is read from the
            ' fields that the grid selection filled.
            Case "EXCLUI" ' Exclusao
                If CR77Lib.CR_f76ChecaUsrPriv(P_Priv.PagDiver, CRSegMgr80.crEnumPrivilegios.crPrivExcluir, 0) = False Then Exit Sub

                If CR77Lib.oErr.CR_Msg(12, 292, "Exclusão") = 6 Then

                    MousePointer = VBRUN.MousePointerConstants.vbDefault
                    With oHstExameCAGED
                        .CodPessoa = P_hcgCodPessoa
                        .DataOcorrencia = txeDataOcorrencia.FormattedText
                        .Ocorrencia = Microsoft.VisualBasic.Left(cbOcorrencia.Text, 2)

                        .Exclui()
                        ' On a nonzero Retorno the audit entry and the cancel step are skipped, so
                        ' the view stays as it is.
                        If .Retorno Then
                            GoTo L11
                        End If

                        CR77Lib.oAudit.CR_Registra("Hist.Exm.Med.Caged/" & "Exclui/Matr.: " & P_hcgNroMatricula)

                        ' Clicking Cancela runs the CANCELA branch, which closes the frame,
                        ' reloads the grid and unlocks the selector.
                        CRTBAR1.CR_ClicaBotao(CRToolBar80.crEnumTBBotoes.crTBCancela)
L11:
                    End With

                End If

            ' Checks run in this order: occurrence date, exam date, then the CRM state. The state
            ' is checked only when filled, against the ESTADO lookup, which returns an empty
            ' description for an unknown code. Any failure exits before the data object is
            ' touched.
            Case "SALVA"
                If CR77Lib.CR_f76ChecaUsrPriv(P_Priv.PagDiver, CRSegMgr80.crEnumPrivilegios.crPrivAlterar, 0) = False Then Exit Sub

                If VB6Methods.IsDate6(Microsoft.VisualBasic.Trim(txeDataOcorrencia.FormattedText)) = False Then
                    Call CR77Lib.oErr.CR_Msg(22, 64, "Crítica")
                    txeDataOcorrencia.SetFocus()
                    Exit Sub
                End If

                If VB6Methods.IsDate6(Microsoft.VisualBasic.Trim(txeDataExame.FormattedText)) = False Then
                    Call CR77Lib.oErr.CR_Msg(22, 64, "Crítica")
                    txeDataExame.SetFocus()
                    Exit Sub
                End If

                If Microsoft.VisualBasic.Trim(txUFCRM.Text) <> "" Then
                    txUFCRM.Text = UCase(txUFCRM.Text)
                    If CR77Lib.oModObj.CR_fGetDescrCarac("ESTADO", txUFCRM.Text) = "" Then
                        VB6Methods.MsgBox6("Estado Inválido! Verifique.", MsgBoxStyle.OkOnly Or MsgBoxStyle.Critical, "Histórico de Exames de CAGED")
                        Exit Sub
                    End If
                End If

                With oHstExameCAGED
                    .CodPessoa = P_hcgCodPessoa
                    .DataOcorrencia = txeDataOcorrencia.FormattedText
                    .Ocorrencia = Microsoft.VisualBasic.Left(cbOcorrencia.Text, 2)
                    .NroExame = txNumeroExame.Text
                    .DataExame = txeDataExame.FormattedText
                    .CNPJLab = txCNPJLaboratorio.Text
                    .ufCRM = txUFCRM.Text
                    .CRM = txCRM.Text
                    ' BuscaChave runs before Salva. The mode saved in iModoEdicao tells Salva
                    ' whether to insert or update.
                    .BuscaChave()
                    .Salva(iModoEdicao)
                    ' A nonzero Retorno skips the audit and cancel steps, so the frame stays open
                    ' for correction.
                    If .Retorno Then
                        GoTo L14
                    End If
                    CR77Lib.oAudit.CR_Registra("Hist.Exm.Med.Caged/" & If(iModoEdicao = 1, "Inclui", "Edita") & "/Matricula:" & P_hcgNroMatricula)

                    CRTBAR1.CR_ClicaBotao(CRToolBar80.crEnumTBBotoes.crTBCancela)
L14:
                End With

            ' Returns to browse mode: hides the frame, re-enables the grid, reloads it from the
            ' current person, unlocks the selector and leaves the mode at edit.
            Case "CANCELA" ' Cancelar
                frEdicao.Visible = False
                grCot.Enabled = True
                oHstExameCAGED.DataOcorrencia = ""
                Call sMostraGrid()
                CRMATR1.CR_iBloqueado = False
                iModoEdicao = 0

            ' Opens the print form modeless, then DoEvents and Refresh repaint this form behind
            ' it.
            Case "IMPRIME" ' Imprimir
                If CR77Lib.CR_f76ChecaUsrPriv(P_Priv.PagDiver, CRSegMgr80.crEnumPrivilegios.crPrivImprimir, 0) = False Then Exit Sub
                Call F77HistExameCAGEDImp.Show(0, Nothing)
                Call VB6Methods.DoEvents6()
                Me.Refresh()

        End Select

' Shared exit; the error path resumes here too, so the cursor never stays as an hourglass.
L34:
        MousePointer = VBRUN.MousePointerConstants.vbDefault
        Exit Sub

L35:
        Dim DummyVar As Short = CR77Lib.oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Operação", 0)
        Resume L34
    End Sub

#End Region

    ''' <summary>
    ''' Setup order: toolbar, person reset, data-object connection, grid layout, masks, then the
    ''' selector. A failed mask fetch or a failed selector start falls through to Me.Close at the
    ''' end.
    ''' </summary>
    Private Sub Form_Load() Handles MyBase.Load

        Me.Icon = CR77LibView.FMDI.Icon
        CRTBAR1.CR_SetBarra("2222202")
        
        P_hcgCodPessoa = 0

        With oHstExameCAGED
            .BDConexao = CR77LibLogin.HSIS.BDConexao
            .BDClasse = CR77LibLogin.HSIS.BDClasse
        End With

        ' Seven columns match the headers written below and the columns sMostraGrid fills.
        grCot.Cols = 7

        With PL1
            .DBClasse = CR77LibLogin.HSIS.BDClasse
            .DBConexao = CR77LibLogin.HSIS.BDConexao
        End With

        Me.Left = 0
        Me.Top = 0
        ' Pads the grid with blank rows to fill its height, 230 units per row.
        grCot.Rows = grCot.Height / 230

        grCot.FixedAlignment(0) = MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter
        grCot.FixedAlignment(1) = MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter
        grCot.FixedAlignment(2) = MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter
        grCot.FixedAlignment(3) = MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter
        grCot.FixedAlignment(4) = MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter
        grCot.FixedAlignment(5) = MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter
        grCot.FixedAlignment(6) = MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter

        grCot.ColWidth(0) = 1100 'Data Ocorrencia
        grCot.ColWidth(1) = 2200 'Tipo Ocorrencia
        grCot.ColWidth(2) = 1800 'Numero do exame
        grCot.ColWidth(3) = 1100 'Data Exame
        grCot.ColWidth(4) = 1800 'CNPJ do Laboratorio
        grCot.ColWidth(5) = 900 'UF Crm
        grCot.ColWidth(6) = 1150 'CRM

        grCot.Row = 0

        grCot.Col = 0
        grCot.Text = "Dt Ocorrência"
        grCot.Col = 1
        grCot.Text = "Ocorrência"
        grCot.Col = 2
        grCot.Text = "Nro Exame"
        grCot.Col = 3
        grCot.Text = "Data Exame"
        grCot.Col = 4
        grCot.Text = "CNPJ Laboratório"
        grCot.Col = 5
        grCot.Text = "UF CRM"
        grCot.Col = 6
        grCot.Text = "CRM"

        ' Kept True during setup; only a successful selector start clears it.
        fLoading = True

        'Mascara do CGC.
        If CR77Lib.oModObj.CR_fGetMascEdicao(4, "global", CGCMask, CGCFormat) > 0 Then
            ' A nonzero result from the CGC mask fetch shows a message and skips everything after
            ' it, so the form closes.
            Call CR77Lib.oErr.CR_Msg(30, 16, "Crítica")
        Else
            'Resgate da mascara de CEI.
            If CR77Lib.oModObj.CR_fGetMascEdicao(5, "global", CEIMask, CEIFormat) > 0 Then
                Call CR77Lib.oErr.CR_Msg(31, 16, "Crítica")
            Else
                ' Configures the selector for employees, natural persons and the crSelExcluida
                ' last-situation option, with selection enabled.
                With CRLibMatric.MATRIC
                    .Cadastro = CRSelMat80.crEnumTipoCadastro.crSelEmpregado
                    .Pessoa = CRSelMat80.crEnumTipoPessoa.crSelFisica
                    .Situacao = CRSelMat80.crEnumUltimaSituacao.crSelExcluida
                    .PermiteSelecao = True
                End With
                ' Success is the only path that clears fLoading and keeps the form open.
                If CRLibMatric.CR_fStartMATRIC(CRMATR1) Then
                    fLoading = False
                    Exit Sub
                End If
            End If
        End If

        Me.Close()

    End Sub

    ''' <summary>
    ''' A blank first column marks a padding row, which cancels any edit. Otherwise the row's date
    ''' and occurrence text become the key for EDITA and EXCLUI. ColSel highlights the whole row and
    ''' the selector is locked.
    ''' </summary>
    Private Sub grCot_Click() Handles grCot.Click
        grCot.Col = 0
        If Microsoft.VisualBasic.Trim(grCot.Text) = "" Then
            CRTBAR1.CR_ClicaBotao(CRToolBar80.crEnumTBBotoes.crTBCancela)
        Else
            txeDataOcorrencia.Text = grCot.Text
            grCot.Col = 1
            cbOcorrencia.Text = grCot.Text
            grCot.Col = 0
            grCot.ColSel = grCot.Cols - 1
            txCodPessoa.Text = P_hcgCodPessoa
            CRTBAR1.CR_SetBarra("1112101")
            CRMATR1.CR_iBloqueado = True
        End If

    End Sub

    ''' <summary>
    ''' Same as a single click, but it needs alter privilege and goes straight into the EDITA
    ''' branch, which reloads the full record.
    ''' </summary>
    Private Sub grCot_DblClick() Handles grCot.DblClick

        If CR77Lib.CR_f76ChecaUsrPriv(P_Priv.PagDiver, CRSegMgr80.crEnumPrivilegios.crPrivAlterar, 0) = False Then Exit Sub
        
        grCot.Col = 0
        
        If Microsoft.VisualBasic.Trim(grCot.Text) = "" Then
            CRTBAR1.CR_ClicaBotao(CRToolBar80.crEnumTBBotoes.crTBCancela)
        Else
            txeDataOcorrencia.Text = grCot.Text
            grCot.Col = 1
            cbOcorrencia.Text = grCot.Text
            grCot.Col = 0
            grCot.ColSel = grCot.Cols - 1
            txCodPessoa.Text = P_hcgCodPessoa
            CRTBAR1.CR_ClicaBotao(CRToolBar80.crEnumTBBotoes.crTBEdita)
            CRMATR1.CR_iBloqueado = True

        End If

    End Sub

    ''' <summary>
    ''' Resets every edit field and sets the combo to its first occurrence entry.
    ''' </summary>
    Private Sub sLimpaTela()

        txCodPessoa.Text = ""
        txeDataOcorrencia.Text = ""
        cbOcorrencia.Text = "AD - Admissão"
        txNumeroExame.Text = ""
        txeDataExame.Text = ""
        txCNPJLaboratorio.Text = ""
        txUFCRM.Text = ""
        txCRM.Text = ""

    End Sub

    ''' <summary>
    ''' Loads every record of the current person through MontaSet2 with TotalSet on, then reads rows
    ''' while Retorno is 0, moving on with LeProximo. A nonzero Retorno on the first load means
    ''' nothing to show. The toolbar is set on either path.
    ''' </summary>
    Private Sub sMostraGrid()
        On Error GoTo L20

        Dim iCont As Short

        MousePointer = VBRUN.MousePointerConstants.vbHourglass

        grCot.Rows = 1
        ' Padding here uses 235 units per row, e.g. a height of 2350 gives 10 rows.
        grCot.Rows = grCot.Height / 235

        With oHstExameCAGED
            .CodPessoa = P_hcgCodPessoa
            .TotalSet = True
            .MontaSet2()
            If .Retorno Then
                CRTBAR1.CR_SetBarra("1222201")
                GoTo L19
            End If

            iCont = 1
            Do While .Retorno = 0
                grCot.Row = iCont
                grCot.Col = 0
                grCot.ColAlignment(0) = MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom
                ' The date is written as dd/mm/yyyy; grid_Click later copies this exact text into
                ' the occurrence-date field, which becomes the edit key.
                grCot.Text = VB6Methods.Format6(.DataOcorrencia, "dd/mm/yyyy", 0, 0)
                grCot.Col = 1
                grCot.ColAlignment(1) = MSFlexGridLib.AlignmentSettings.flexAlignLeftBottom

                ' Writes the same labels as EDITA, so when grid_Click copies the text back into
                ' the combo, Left(…, 2) recovers the code.
                Select Case .Ocorrencia
                    Case "AD"
                        grCot.Text = "AD - Admissão"
                    Case "RS"
                        grCot.Text = "RS - Rescisão"
                    Case "CE"
                        grCot.Text = "CE - Cisão Entrada"
                    Case "CS"
                        grCot.Text = "CS - Cisão Saída"
                    Case "FE"
                        grCot.Text = "FE - Fusão Entrada"
                    Case "FS"
                        grCot.Text = "FS - Fusão Saída"
                    Case "IE"
                        grCot.Text = "IE - Incorporação Entrada"
                    Case "IS"
                        grCot.Text = "IS - Incorporação Saída"
                    Case "TE"
                        grCot.Text = "TE - Transferência Entrada"
                    Case "TS"
                        grCot.Text = "TS - Transferência Saída"
                End Select

                grCot.Col = 2
                grCot.ColAlignment(2) = MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom
                grCot.Text = .NroExame

                grCot.Col = 3
                grCot.ColAlignment(3) = MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom
                grCot.Text = VB6Methods.Format6(.DataExame, "dd/mm/yyyy", 0, 0)

                grCot.Col = 4
                grCot.ColAlignment(4) = MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom
                ' Each "@" takes the next character of the stored CNPJ, giving the dotted, slashed
                ' and hyphenated layout.
                grCot.Text = VB6Methods.Format6(.CNPJLab, "@@.@@@.@@@/@@@@-@@", 0, 0)

                grCot.Col = 5
                grCot.ColAlignment(5) = MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom
                grCot.Text = .ufCRM

                grCot.Col = 6
                grCot.ColAlignment(6) = MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom
                grCot.Text = .CRM

                iCont = iCont + 1
                ' Keeps at least one blank row after the data. With 10 rows (0–9), writing row 9
                ' makes iCont 10, which is greater than 9, so Rows becomes 11.
                If iCont > grCot.Rows - 1 Then
                    grCot.Rows = iCont + 1
                End If

                .LeProximo()
                ' Yields to the UI after each record so long lists do not freeze the form.
                VB6Methods.DoEvents6()
            Loop
            CRTBAR1.CR_SetBarra("1222201")
        End With

L19:
        MousePointer = VBRUN.MousePointerConstants.vbDefault
        Exit Sub

L20:
        Dim DummyVar As Short = CR77Lib.oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Exibição da Tela", 0)
        Resume L19
    End Sub

#Region " Retorna estado "

    ''' <summary>
    ''' Like the other Change handlers below, any user edit switches the toolbar to its modified
    ''' state. Fills made while fLoading is True are ignored.
    ''' </summary>
    Private Sub txCodPessoa_Change() Handles txCodPessoa.Change
        If fLoading = False Then CRTBAR1.CR_SetBarra("2221102")
    End Sub

#End Region

    Private Sub txeDataOcorrencia_Change() Handles txeDataOcorrencia.Change
        If fLoading = False Then CRTBAR1.CR_SetBarra("2221102")
    End Sub

    Private Sub cbOcorrencia_Change() Handles cbOcorrencia.Change
        If fLoading = False Then CRTBAR1.CR_SetBarra("2221102")
    End Sub
    
    Private Sub txeData_Change()
        If fLoading = False Then CRTBAR1.CR_SetBarra("2221102")
    End Sub

    Private Sub txNumeroExame_Change() Handles txNumeroExame.Change
        If fLoading = False Then CRTBAR1.CR_SetBarra("2221102")
    End Sub

    Private Sub txeDataExame_Change() Handles txeDataExame.Change
        If fLoading = False Then CRTBAR1.CR_SetBarra("2221102")
    End Sub

    Private Sub txCNPJLaboratorio_Change() Handles txCNPJLaboratorio.Change
        If fLoading = False Then CRTBAR1.CR_SetBarra("2221102")
    End Sub

    Private Sub txUFCRM_Change() Handles txUFCRM.Change
        If fLoading = False Then CRTBAR1.CR_SetBarra("2221102")
    End Sub

    Private Sub txCRM_Change() Handles txCRM.Change
        If fLoading = False Then CRTBAR1.CR_SetBarra("2221102")
    End Sub

    ''' <summary>
    ''' Enter (13) checks the state right away with the same ESTADO lookup that SALVA uses. Here it
    ''' only warns and returns focus; saving is still blocked by SALVA's own check.
    ''' </summary>
    Private Sub txUFCRM_KeyPress(ByRef KeyAscii As Short) Handles txUFCRM.KeyPress
        If KeyAscii = 13 Then
            If Microsoft.VisualBasic.Trim(txUFCRM.Text) <> "" Then
                txUFCRM.Text = UCase(txUFCRM.Text)
                If CR77Lib.oModObj.CR_fGetDescrCarac("ESTADO", txUFCRM.Text) = "" Then
                    Call CR77Lib.oErr.CR_Msg(24, 16, "Crítica")
                    txUFCRM.SetFocus()
                End If
            End If
        End If
    End Sub

End Class
