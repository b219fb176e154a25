' Main MDI window of the program. Each menu handler picks its action by the clicked item's index:
' it opens a child form, runs login or logout, or writes an audit entry, and toolbar buttons
' forward to the same handlers. Load stores this form in CRLibDicion.FMDI and fills shared lookup
' arrays that other code reads. sSetStatus and sLogSetBotoes switch menus and toolbar buttons
' between the logged-out and logged-in states. Timer1 checks idle time and restricted hours,
' disables the interface, and then shows an internal login window, re-enabling everything once the
' login flag comes back set.
Option Explicit On

Friend Class MDIDicionario
    Inherits VBLibrary.VB6MdiForm
    ''' <summary>
    ''' Computer name and module number that identify the entry record removed by sLogout.
    ''' </summary>
    Dim sNomeComputador As String = ""
    Dim iNroModulo As Short
    <System.Diagnostics.DebuggerNonUserCode()> Public Sub New()
        MyBase.New()
        InitializeComponents()
    End Sub
    <System.Diagnostics.DebuggerNonUserCode()> Protected Overrides Sub InitializeComponents()
        Me.ObjectIsInitializing = True
        InitializeComponent()
        mnuArqOpc = New VBLibrary.VB6ControlArray(Of VBLibrary.VB6Menu)(New VBLibrary.VB6Menu() {mnuArqOpc_000, mnuArqOpc_001, mnuArqOpc_003, mnuArqOpc_005, mnuArqOpc_006, mnuArqOpc_008, mnuArqOpc_009})
        mnuDicOpc = New VBLibrary.VB6ControlArray(Of VBLibrary.VB6Menu)(New VBLibrary.VB6Menu() {mnuDicOpc_000, mnuDicOpc_002, mnuDicOpc_004, mnuDicOpc_005})
        mnuTabOpc = New VBLibrary.VB6ControlArray(Of VBLibrary.VB6Menu)(New VBLibrary.VB6Menu() {mnuTabOpc_000, mnuTabOpc_001, mnuTabOpc_002})
        mnuToolOpc = New VBLibrary.VB6ControlArray(Of VBLibrary.VB6Menu)(New VBLibrary.VB6Menu() {mnuToolOpc_000, mnuToolOpc_002, mnuToolOpc_003, mnuToolOpc_004, mnuToolOpc_006, mnuToolOpc_007})
        mnuAjuOpc = New VBLibrary.VB6ControlArray(Of VBLibrary.VB6Menu)(New VBLibrary.VB6Menu() {mnuAjuOpc_000, mnuAjuOpc_002})
        Me.ObjectIsInitializing = False
    End Sub
    '
    'Entradas ... nenhuma
    'Saídas ..... nenhuma
    '------------------------------------------------------------------------------
    'Descrição .. fecha conexao com Mitadex e seta barra de status
    '------------------------------------------------------------------------------
    Private Sub sFechaConexao()
        ' Errors are skipped so the status panels are still cleared and the reference still
        ' released when the connection is already closed or gone.
        On Error Resume Next
        stBar.Panels.Item(1).Text = "" 'nome computador
        stBar.Panels.Item(2).Text = ""
        'Desconecta do BD
        If CRLibCnx.HDIC.Cnx.State = ADODB.ObjectStateEnum.adStateOpen Then
            CRLibCnx.HDIC.Cnx.Close()
        End If
        CRLibCnx.HDIC.Cnx = Nothing
    End Sub
    '
    'Entradas ... nenhuma
    'Saídas ..... nenhuma
    '------------------------------------------------------------------------------
    'Descrição .. apaga registro de entrada, seta barra status, fecha conexoes e prepara
    '             programa para novo login
    '------------------------------------------------------------------------------
    Private Sub sLogout()
        On Error Resume Next
        Me.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbHourglass
        ' Timer1 is stopped under the same settings that make it lock the module, so no lock or
        ' login prompt can fire after the session ends.
        If CRLibDicion.I_TempoMaxInatividade > 0 Or CRLibDicion.I_RestricaoHorario = 1 Then  'se tem tempo maximo de inatividade/horario restrito = desativa timer
            Timer1.Enabled = False
        End If
        'apaga registro de entrada
        CRLibDicion.DC_f77RemoveEntradaModulo(CRLibCnx.HDIC.Cnx, CRLibCnx.HDIC.UsrID, sNomeComputador, iNroModulo)
        'seta barra de status e botoes
        Call sLogSetBotoes(3)
        mnuArqOpc.Item(3).Visible = False
        mnuArqOpc.Item(4).Visible = False
        'fecha conexões
        CRLibDicion.oAudit.CR_Registra("Saída CR Dicionário de Dados V.7.7")
        ' The entry removal above passes the still-open connection, so sFechaConexao has to run
        ' after it.
        Call sFechaConexao()
        Me.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault
    End Sub
    '
    'Entradas ... I: pModo... tipo do log - 1: Executar 2: Visualizar 3: Logout
    'Saídas ..... nenhuma
    '------------------------------------------------------------------------------
    'Descrição .. seta os botoes para os modos
    '------------------------------------------------------------------------------
    Private Sub sLogSetBotoes(ByVal pModo As Short)
        ' Mode 2 changes nothing. Mode 1 disables File items 005 and 006, while mode 3 re-enables
        ' them only when I_TipoPessoaDefault is empty.
        Select Case pModo
            Case 1 'Executar
                mnuArqOpc_000.Enabled = False : Toolbar.Buttons("LOGON").Enabled = False
                mnuArqOpc_001.Enabled = True : Toolbar.Buttons("LOGOUT").Enabled = True
                mnuArqOpc_005.Enabled = False : mnuArqOpc_006.Enabled = False
                mnuDicion.Enabled = True : Toolbar.Buttons("DICIONARIO").Enabled = True
                mnuTools.Enabled = True : Toolbar.Buttons("BDESQUEMA").Enabled = True
            Case 2 'visualizar
            Case 3 'Logout
                '- arquivo
                mnuArqOpc_000.Enabled = True : Toolbar.Buttons("LOGON").Enabled = True
                mnuArqOpc_001.Enabled = False : Toolbar.Buttons("LOGOUT").Enabled = False
                If CRLibCnx.I_TipoPessoaDefault = "" Then
                    mnuArqOpc_005.Enabled = True : mnuArqOpc_006.Enabled = True
                End If
                mnuDicion.Enabled = False : Toolbar.Buttons("DICIONARIO").Enabled = False
                mnuTools.Enabled = False : Toolbar.Buttons("BDESQUEMA").Enabled = False
        End Select
    End Sub
    Private Sub MDIForm_Load() Handles MyBase.Load
        ' FMDI is set first so child forms and the help handler can reach this window through
        ' CRLibDicion.
        CRLibDicion.FMDI = Me
        ' Starts in the logged-out state, with the dictionary, tools and table menus and the
        ' toolbar disabled.
        Call sSetStatus(False)
        mnuToolOpc_007.Visible = False 'excl coletivo
        ' ReDim(14) gives indices 0 to 14, so slot 14 is left unset. The names are placed by
        ' position, so any code that indexes vDbTpDado by a type number depends on this order.
        ReDim CRLibDicion.vDbTpDado(14)
        CRLibDicion.vDbTpDado(0) = "LOGICO"
        CRLibDicion.vDbTpDado(1) = "BYTE"
        CRLibDicion.vDbTpDado(2) = "INT"
        CRLibDicion.vDbTpDado(3) = "LONGO"
        CRLibDicion.vDbTpDado(4) = "CURRENCY"
        CRLibDicion.vDbTpDado(5) = "SINGLE"
        CRLibDicion.vDbTpDado(6) = "DOUBLE"
        CRLibDicion.vDbTpDado(7) = "DATA"
        CRLibDicion.vDbTpDado(8) = "indef"
        CRLibDicion.vDbTpDado(9) = "CHAR"
        CRLibDicion.vDbTpDado(10) = "BLOB"
        CRLibDicion.vDbTpDado(11) = "MEMO"
        CRLibDicion.vDbTpDado(12) = "MEMOCURTO"
        CRLibDicion.vDbTpDado(13) = "MEMO1000"
        '
        ReDim CRLibCnx.I_vBDNome(5)
        ' Likewise I_vBDNome gets indices 0 to 5, with index 5 left unset, and each position pairs
        ' a number with a database product name.
        CRLibCnx.I_vBDNome(0) = "MS ACCESS"
        CRLibCnx.I_vBDNome(1) = "ORACLE"
        CRLibCnx.I_vBDNome(2) = "MS SQL SERVER"
        CRLibCnx.I_vBDNome(3) = "POSTGRESQL"
        CRLibCnx.I_vBDNome(4) = "SAP HANA"
        '
        CRLibDicion.giNroLin = 60
        CRLibDicion.gfMostraTitulo = False
    End Sub
    '
    Private Sub sSetStatus(ByVal pModo As Boolean)
        Dim iBotao As Short
        ' Errors are ignored so that one missing toolbar key does not stop the remaining updates.
        On Error Resume Next
        mnuDicion.Enabled = pModo
        mnuTools.Enabled = pModo
        mnuTabela.Enabled = pModo
        ' Every button first follows pModo. LOGON then takes the inverse through the login menu
        ' item, and SAI, CALENDAR, CALC and AJUDA are forced on so they also work while logged
        ' out.
        For iBotao = 1 To Toolbar.Buttons.Count
            Toolbar.Buttons.Item(iBotao).Enabled = pModo
        Next
        'arquivo
        mnuArqOpc_000.Enabled = Not pModo : mnuArqOpc_001.Enabled = pModo
        Toolbar.Buttons("LOGON").Enabled = mnuArqOpc_000.Enabled
        Toolbar.Buttons("SAI").Enabled = True
        Toolbar.Buttons("CALENDAR").Enabled = True
        Toolbar.Buttons("CALC").Enabled = True
        Toolbar.Buttons("AJUDA").Enabled = True
    End Sub
    Private Sub mnuAjuOpc_Click(ByRef Index As Short)
        On Error Resume Next
        Select Case Index
            ' Index 0 opens HTML help at the main window's help context. Index 2 shows the splash
            ' form modally.
            Case 0 : CR77LibHHelp.HtmlHelp(CRLibDicion.FMDI.hWnd, VisualBasic6_Support.App6.HelpFile, 15, CRLibDicion.FMDI.HelpContextID)
            Case 2 : fSplash.Show(1, Nothing) 'sobre
        End Select
    End Sub
    Private Sub mnuArqOpc_Click(ByRef Index As Short)
        On Error Resume Next
        Me.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbHourglass
        Select Case Index
            Case 0 'login
                Call sLogin()
            Case 1 'logout
                ' Logout is refused while any child form is open, because sLogout closes the
                ' connection those forms may use.
                If Not CRLibDicion.FMDI.ActiveForm Is Nothing Then
                    VBLibrary.VB6Methods.MsgBox6("Fecha todas as telas para fazer Logout", MsgBoxStyle.Critical, "Seleção")
                Else
                    Call sLogout()
                End If
            Case 3 'troca senha
                CRLibDicion.oLgnMgr.CR_NroModulo = 21
                Dim fOK As Boolean = CRLibDicion.oLgnMgr.CR_TrocaSenha(CRLibCnx.HDIC.UsrID)
                ' The audit entry is written only when the password change reports success.
                If fOK Then
                    CRLibDicion.oAudit.CR_Registra("Troca de Senha")
                End If
            Case 5 'conv bd
                DIC_ConvBD.Show(0, Nothing)
            Case 6 'esquema BD
                ' The schema and migration windows opened from File run with gfModoConectado
                ' False, while the Tools menu opens the same schema window with it True.
                CRLibDicion.gfModoConectado = False
                DIC_EsquemaBD.Show(0, Nothing)
            ' Exit Sub skips the pointer reset because the form is being unloaded.
            Case 8 : Call CRLibDicion.oAudit.CR_Registra("Saída CR Dicionário de Dados V.7.7") : VBLibrary.VB6Methods.Unload6(Me) : Exit Sub 'sair
            Case 9 'migração DB
                CRLibDicion.gfModoConectado = False
                DIC_MigraEsquemaBD.Show(0, Nothing)
        End Select
        Me.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault
    End Sub
    Private Sub mnuDicOpc_Click(ByRef Index As Short)
        On Error Resume Next
        Me.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbHourglass
        mnuArqOpc_002.Enabled = False
        Select Case Index
            Case 0 'tabelas
                DIC_Tabelas.Show(0, Nothing)
            Case 2 'tabela campo ... pesquisa campo
                DIC_PesqCampo.Show(0, Nothing)
            Case 4 'lista relatorios
                DIC_ListaRelatorios.Show(0, Nothing)
            Case 5 'calculo volumes
                DIC_CalculaVolumes.Show(0, Nothing)
        End Select
        mnuArqOpc(2).Enabled = False
        Me.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault
    End Sub
    Private Sub mnuTabOpc_Click(ByRef Index As Short)
        On Error Resume Next
        Me.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbHourglass
        Select Case Index
            Case 0
                ' These table windows are shown modally, so the pointer is restored only after
                ' they close.
                DIC_Campos.Show(1, Nothing)
            Case 1
                DIC_Indices.Show(1, Nothing)
            Case 2
                DIC_LayOut.Show(1, Nothing)
        End Select
        Me.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault
    End Sub
    Private Sub mnuToolOpc_Click(ByRef Index As Short)
        On Error Resume Next
        Me.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbHourglass
        Select Case Index
            Case 0 'bd esquema
                CRLibDicion.gfModoConectado = True
                DIC_EsquemaBD.Show(0, Nothing)
            Case 2 'import universal
                IMP_ImportColetiva.Show(0, Nothing)
            Case 3 'import de outro BD
                IMP_ImpTabs.Show(0, Nothing)
            Case 4 'export universal
                VBLibrary.VB6Methods.MsgBox6("Em desenvolvimento!", MsgBoxStyle.Information + MsgBoxStyle.OkOnly, "Aviso")
            Case 6 'excluso
                ' The company selector is modal. The access window opens only if a company code is
                ' set once the selector closes.
                EXC_SelEmpresa.Show(1, Nothing)
                If Exclusor.I_sCodEmp <> "" Then EXC_PessAcesso.Show(0, Nothing)
            Case 7 'ex clusor coletivo
                EXC_SelEmpresa.Show(1, Nothing)
                If Exclusor.I_sCodEmp <> "" Then EXC_PessAcessoColet.Show(0, Nothing)
        End Select
        Me.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault
    End Sub
    Private Sub Timer1_Timer() Handles Timer1.Timer
        Dim lis As LASTINPUTINFO
        Dim iTempoInat As Integer
        Dim fVerRestrHorario As Boolean
        'ver se já está bloqueado
        If Not CRLibDicion.I_ModBloqInatRestAcesso Then 'só deveria entrar aqui 1 vez por módulo 
            ' cbSize must hold the structure size before GetLastInputInfo fills dwTime.
            lis.cbSize = VBLibrary.VB6Methods.Len6(lis)
            CRLibDicion.GetLastInputInfo(lis)
            ' Idle time in whole seconds since the last input. For example, a tick count of 500000
            ' minus a last input of 200000 gives 300. It is held in an Integer.
            iTempoInat = FormatNumber((CRLibDicion.GetTickCount - lis.dwTime) / 1000, 0) 'em segundos
            'ver restr hor
            If CRLibDicion.I_RestricaoHorario = 1 Then 'restrição de horário deve ser validada
                fVerRestrHorario = CRLibDicion.DC_f77VerificaRestrHorario(CRLibCnx.HDIC.Cnx, UCase(CRLibCnx.HDIC.UsrID))
                ' On a False result the module locks only after the inactivity limit is passed, and
                ' never if no limit is set. On a True result it locks at once.
                If fVerRestrHorario = False Then 'entra em horario restrito
                    If CRLibDicion.I_TempoMaxInatividade > 0 Then 'e exist tempo max inatividade
                        ' The limit is in minutes. With I_TempoMaxInatividade = 10 the threshold
                        ' is 600 seconds, so 300 idle seconds exit, while 650 write the audit
                        ' entry and lock.
                        If iTempoInat < CRLibDicion.I_TempoMaxInatividade * 60 Then 'ain nao estourou inatividade
                            Exit Sub
                        Else
                            CRLibDicion.oAudit.CR_Registra("Módulo bloqueado por limite do tempo de inatividade")
                        End If
                    Else
                        Exit Sub
                    End If
                Else
                    CRLibDicion.oAudit.CR_Registra("Módulo bloqueado por entrada em horário restrito")
                End If
            Else
                ' With no time restriction and no inactivity limit, nothing exits here, so the
                ' code falls through and locks.
                If CRLibDicion.I_TempoMaxInatividade > 0 Then 'e exist tempo max inatividade
                    If iTempoInat < CRLibDicion.I_TempoMaxInatividade * 60 Then 'ain nao estourou inatividade
                        Exit Sub
                    Else
                        CRLibDicion.oAudit.CR_Registra("Módulo bloqueado por limite do tempo de inatividade")
                    End If
                End If
            End If
            'bloqueia 
            Timer1.Interval = 1000
            CRLibDicion.I_ModBloqInatRestAcesso = True
            mnuDicion.Enabled = False : mnuTools.Enabled = False
            For I As Short = 1 To Toolbar.Buttons.Count
                Toolbar.Buttons.Item(I).Enabled = False
            Next
            mnuArqOpc_001.Enabled = False : mnuArqOpc_003.Enabled = False : mnuArqOpc_008.Enabled = False
            For Each FormOn As VBLibrary.VB6Form In VisualBasic6_Support.Forms6
                ' Every visible form except this one is disabled.
                If FormOn.Visible And FormOn.Name <> Me.Name Then
                    FormOn.Enabled = False
                End If
            Next
        End If

        'cham janela login  
        DIC_LoginInterno.Show(1, Nothing) 'entra aqui de qq forma para verificar se o login voltou certo. 
        ' DoEvents lets pending messages run before the login result flag is read.
        VBLibrary.VB6Methods.DoEvents6()
        'verifica se login ok
        If CRLibDicion.LoginInternoOK Then
            Call sSetStatus(True) 'seta status de log de executar
            ' Access is checked again after re-enabling, and the interface drops back to the
            ' logged-out state if DC_fVerificaAcesso returns False. The File items below are
            ' enabled either way.
            If Not CRLibDicion.DC_fVerificaAcesso Then Call sSetStatus(False)
            'desbloqueia baseado em flag
            mnuArqOpc_000.Enabled = False : mnuArqOpc_001.Enabled = True : mnuArqOpc_003.Enabled = True : mnuArqOpc_008.Enabled = True
            For Each FormOn As VBLibrary.VB6Form In VisualBasic6_Support.Forms6
                ' Every disabled form is re-enabled, not only those disabled at lock time.
                If Not FormOn.Enabled Then FormOn.Enabled = True
            Next
            CRLibDicion.I_ModBloqInatRestAcesso = False
            ' Back to a 60-second check once unlocked, paired with the one-second interval used
            ' while locked.
            Timer1.Interval = 60000
            CRLibDicion.oAudit.CR_Registra("Módulo desbloqueado")
        End If
    End Sub
    Private Sub Toolbar_ButtonClick(ByVal Button As VBLibrary.VB6Button) Handles Toolbar.ButtonClick
        On Error Resume Next
        ' Each button key forwards to the matching menu handler with that menu's index, so toolbar
        ' and menu share one code path. CALENDAR stores the chosen date in CRLibCnx.I_dArgRet.
        Select Case Button.Key
            Case "SAI" : Call mnuArqOpc_Click(8)
            Case "CALENDAR"
                Me.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbHourglass
                CRLibCnx.I_dArgRet = CRLibDicion.oCalend.CR_GetData("")
                Me.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault
            Case "CALC"
                Me.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbHourglass
                ' The calculator is started only if f77Executando finds no running instance.
                If Not CRLibDicion.f77Executando("Calculadora") Then
                    Call Shell("calc.exe", 1)
                End If
                Me.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault
            Case "AJUDA" : Call mnuAjuOpc_Click(0)
            Case "LOGON" : Call mnuArqOpc_Click(0)
            Case "LOGOUT" : Call mnuArqOpc_Click(1)
            Case "DICIONARIO" : Call mnuDicOpc_Click(0)
            Case "BDESQUEMA" : Call mnuToolOpc_Click(0)
        End Select
    End Sub
End Class
