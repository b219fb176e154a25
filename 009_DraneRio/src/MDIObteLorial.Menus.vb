' Dispatches the MDI parent's menu clicks to child forms by menu array index, and locks or unlocks
' the module on a timer. Most handlers share one pattern: hide picSelEmp, set the hourglass, open
' the form for the clicked index, then restore the pointer. Errors go to the CR77Lib error
' routines, which reset the pointer on the error path too. Some entries open only after a database
' column check. Timer1_Timer reads system idle time and restricted-hour rules to lock the module,
' then restores it after a login. The flags I_ModBloqInatRestAcesso and I_TempoAnterior and the
' timer Interval carry the lock state between ticks.
Option Strict Off
Option Explicit On

Imports VB = Microsoft.VisualBasic
Imports VBLibrary
Imports VBLibrary.VBRUN
Partial Friend Class MDIObteLorial
	Inherits VB6MdiForm
	
	''' <summary>
	''' Declared WithEvents so Timer1_Timer can bind to it with a Handles clause. Its Interval is
	''' set to 60000 ms when the module unlocks and to 1000 ms when it locks.
	''' </summary>
	Public WithEvents Timer1 As VBLibrary.VB6Timer
	
	''' <summary>
	''' Indices with no Case (2, 3, 7, 10, or above 11) do nothing. Unlike the other handlers, this
	''' one sets no hourglass and has no error trap, so an error raised by Show reaches the caller.
	''' </summary>
	Private Sub mnuCadOpc_Click(ByRef Index As Short)
		
		picSelEmp.Visible = False
		
		Select Case Index
			
			Case 0 'Grupo de Empresas
				Call f77GRPSCadastro.Show()
				
			Case 1 'Processos
				Call f77ProcessoCadastro.Show()
				
			Case 4
                Call f77CadBenefPrevid.Show()
				
			Case 5
				Call f77EsoContrSindPatronal.Show()
				
			Case 6 'eSocial Trabalhador Avulso
                Call f77EsoCadTrabAvulsoNP.Show()
                
            Case 8
                ' The form opens only when ESO_PROT_CONT_EVT has the NrRecibo column. Otherwise
                ' the user is told to run an update service, and nothing opens.
                If CR77Lib.oModObj.CR_f77ExisteColunaTabela("ESO_PROT_CONT_EVT", "NrRecibo") Then
                    Call f77ESOSaneamentoInfo.Show()
                Else
                    VB6Methods.MsgBox6("Por favor, execute o serviço de atualização 693!", MsgBoxStyle.Information + MsgBoxStyle.OkOnly, "Crítica")
                End If
            Case 9
                f77QualifCadastral.Show()
            Case 11
                Call f77ESORegPrelimS2190.Show()
                
		End Select
		
	End Sub
	
	Private Sub mnuCadOpcParam_Click(ByRef Index As Short)
		
		On Error GoTo TrataErro
		
		' The hourglass is set after the error trap is armed, so the TrataErro path also returns
		' the pointer to default.
		Me.MousePointer = MousePointerConstants.vbHourglass
		picSelEmp.Visible = False

        Select Case Index
            Case 0 'Parâmetros do eSocial/Global do Sistema
                Call f77ParametroGlobalESocial.Show()

            Case 1 'Parâmetros do eSocial/Empresa
                Call f77ParametroEmpresaESocial.Show()

            Case 2 'Parâmetros do eSocial/Filial
                Call f77ParametroFilialESocial.Show()

        End Select

        Me.MousePointer = MousePointerConstants.vbDefault
        Exit Sub

TrataErro:

        CR77Lib.oErr.CR_TrataErros(Err.Number, ErrorToString, 0, "Parâmetros eSocial")
        Me.MousePointer = MousePointerConstants.vbDefault
	End Sub
	
	Private Sub mnuCustomOpc_Click(ByRef Index As Short)
		
		picSelEmp.Visible = False
		' The menu item's Tag, together with HSIS.NroModulo, selects the customization to run. The
		' index is used only to find that menu item.
		Call CR77Lib.CR_s77ExecutaCustomizacao(HSIS.NroModulo, mnuCustomOpc(Index).Tag)
		
	End Sub
	
	Private Sub mnueSocEventos_Click(ByRef Index As Short)
		
		On Error GoTo TrataErro
		
		Me.MousePointer = MousePointerConstants.vbHourglass
		picSelEmp.Visible = False
		
		Select Case Index 'Índice do menu
			
			Case 0 'Cadastramento Inicial de Vínculos - Admissão de Trabalhadores
				' CR_TipoEvento is assigned before Show so the shared form is already in the right
				' mode when it appears. Cases 0, 1 and 2 open the same form with values 4, 2 and
				' 3.
				f77ESOS2100CadInicialVinc.CR_TipoEvento = 4
                f77ESOS2100CadInicialVinc.Show()

            Case 1 'Cadastramento Inicial de Vínculos - Desligamento
                f77ESOS2100CadInicialVinc.CR_TipoEvento = 2
                f77ESOS2100CadInicialVinc.Show()

            Case 2 'Cadastramento Inicial de Vínculos - Transferência
                f77ESOS2100CadInicialVinc.CR_TipoEvento = 3
                f77ESOS2100CadInicialVinc.Show()

            Case 4 'Alteração Cadastral de Vínculos - Servidor Público e Trabalhador
                f77ESOS2205AltCadVinc.Show()

            Case 6
                f77ESOSAfastLegais.Show()

            Case 8 'Monitoramento da Saúde do Trabalhador
                f77ESOMonitSauTrab.Show()

            Case 10 'Condições Ambientais do Trabalho - Fatores de Risco
                f77ESOCondAmbFatRisco.Show()

            Case 12 'Aviso Prévio (Desligamento por Iniciativa do Empregador)
                f77EsoAvisoPrevio.Show()

            Case 14 'Conv. Trab. Interm.
                f77EsoS2260ConvTrabInterm.Show()

            Case 16 'Reintegração (Afastado)
                f77EsoReintegracao.Show()

            Case 18
                f77ESOS2299Deslig.Show()

            Case 20
                f77ESOS2399Deslig.Show()

        End Select

        Me.MousePointer = MousePointerConstants.vbDefault
        Exit Sub

TrataErro:

        Call CR77Lib.oErr.CR_TrataErros(Err.Number, ErrorToString, 0, "eSocial - Eventos Trabalhistas")
        Me.MousePointer = MousePointerConstants.vbDefault
    End Sub

    Private Sub mnueSocialTipoEventos_Click(ByRef Index As Short)

        On Error GoTo TrataErro

        'caso execute no programa versão de desenvolvimento, o comparativo é desligado para evitar erro em rindo
        If VB.Right(VisualBasic6_Support.App6.Path, 4) = "\PRJ" Then
        End If

        ' Nothing in the path check above changes state, so the handler continues normally.
        Me.MousePointer = MousePointerConstants.vbHourglass
        picSelEmp.Visible = False

        Select Case Index 'Índice do menu

            Case 4 'Ben. Prev.
                f77EsoS2400BenefPrevid.Show()

            Case 6 'Geração Matricula
                f77GeracaoMatricula.Show()

            Case 9 'Exclusão de Eventos
                f77EsoExclusaoEventos.Show()

            Case 11 'Painel Comunicação
                ' When the NrRecibo column is missing, this case does nothing and shows no
                ' message, unlike the matching check in mnuCadOpc_Click.
                If CR77Lib.oModObj.CR_f77ExisteColunaTabela("ESO_PROT_CONT_EVT", "NrRecibo") Then
                    Call f77ESOPainelComunicacaoeSocial.Show()
                End If
            Case 13 ' Controle de Eventos
                ' Runs only when gTipoAmbAtualeSocial equals 1; the message below ties that value
                ' to the production environment. The form is loaded explicitly and then displayed
                ' through its own Exibe method rather than Show.
                If gTipoAmbAtualeSocial = 1 Then
                    VB6Methods.Load6(F77CtrlEvento)
                    F77CtrlEvento.Exibe(False, 0)
                Else
                    Call VB6Methods.MsgBox6("Essa funcionalidade está disponível apenas no ambiente de produção!", MsgBoxStyle.Information + MsgBoxStyle.OkOnly)
                End If
        End Select

        Me.MousePointer = MousePointerConstants.vbDefault
        Exit Sub

TrataErro:

        Call CR77Lib.oErr.CR_TrataErros(Err.Number, ErrorToString, 0, "eSocial - Cadastramento Inicial de Vínculos")
        Me.MousePointer = MousePointerConstants.vbDefault
    End Sub

    Private Sub mnueSocialTipoEventosCadINI_click(ByRef Index As Short)

        On Error GoTo TrataErro

        Me.MousePointer = MousePointerConstants.vbHourglass
        picSelEmp.Visible = False

        Select Case Index

            Case 1 'Cadastramento Inicial de Vínculos - Afastamento de Trabalhadores
                ' The same shared form as in mnueSocEventos_Click, opened here with values 1 and
                ' 8.
                f77ESOS2100CadInicialVinc.CR_TipoEvento = 1
                f77ESOS2100CadInicialVinc.Show()

            Case 2 'Cadastramento Inicial de Vínculos - Retorno de Funcionários
                f77ESOS2100CadInicialVinc.CR_TipoEvento = 8
                f77ESOS2100CadInicialVinc.Show()

        End Select

        Me.MousePointer = MousePointerConstants.vbDefault
        Exit Sub

TrataErro:

        Call CR77Lib.oErr.CR_TrataErros(Err.Number, ErrorToString, 0, "eSocial - Cadastramento Inicial de Vínculos")
        Me.MousePointer = MousePointerConstants.vbDefault
    End Sub

    Private Sub mnueSocMensal_Click(ByRef Index As Short)

        On Error GoTo TrataErro

        ' This check runs before the hourglass is set and picSelEmp is hidden, so the early Exit
        ' Sub leaves both untouched.
        If Not CR77Lib.oModObj.CR_f77ExisteColunaTabela("ESO_TEMP_RETORNO_5000", "*") Then
            Call VB6Methods.MsgBox6("Execute o Serviço de Atualização nº 754!", MsgBoxStyle.Information + MsgBoxStyle.OkOnly, "Eventos Periódicos eSocial")
            Exit Sub
        End If

        Me.MousePointer = MousePointerConstants.vbHourglass
        picSelEmp.Visible = False

        Select Case Index

            Case 0 'Remuneração RGPS
                f77ESOS1200RemunRGPS.Show()

            Case 1 'Remuneração RPPS
                f77ESOS1202RemunRPPS.Show()

            Case 2 'Benefícios Previdenciários 
                f77ESOS1207BenPrev.Show()

            Case 3 'Pagtos. Rend. de Trabalho 
                f77ESOS1210PagtoRendTrab.Show()

            Case 4 'Mensal de aquisição de Produção Rural PJ 
                f77ESOS1250MensalAqsProducao.Show()

            Case 5 'Mensal de comercialização de Produção Rural PJ
                f77ESOS1260MensalComProducao.Show()

            Case 6 'Cadastramento do TSVE sem Vínculo de Emprego
                f77ESOS1270CadTrabAvulNP.Show()

            Case 7 'Informações Complementares ao Eventos Mensais
                f77ESOS1280InfoComplPeriod.Show()

            Case 9 'Solicitação de não Pagamento da Contribuição Sindical Patronal Mensalmente 
                F77ESOS1295SolTotPagCont.Show()

            Case 11 'Reabertura de Eventos Periódicos 
                f77ESOS1298ReabEventosPeriodicos.Show()

            Case 13 'Fechamento de eventos  
                f77ESOS1299FechaEventosPeriodicos.Show()

            Case 15 'Contribuição Sindical Patronal
                f77ESOS1300CSindPatr.Show()

        End Select

        Me.MousePointer = MousePointerConstants.vbDefault
        Exit Sub

TrataErro:
        Call CR77Lib.oErr.CR_TrataErros(Err.Number, ErrorToString, 0, "eSocial - Mensal")
        Me.MousePointer = MousePointerConstants.vbDefault
    End Sub

    Private Sub mnueSocTabelas_Click(ByRef Index As Short)

        On Error GoTo TrataErro

        Me.MousePointer = MousePointerConstants.vbHourglass
        picSelEmp.Visible = False

        Select Case Index
            Case 0 'Tabela de Informações do Empregador
                f77ESOS1000TabInfEmpregador.Show()
            Case 1 'Tabela de Estabelecimentos
                f77ESOS1005TabEstabelecimentos.Show()
            Case 2 'Tabela de Rubricas
                f77ESOS1010TabRubricas.Show()
            Case 3 'Tabela de Lotações Tributárias
                f77ESOS1020TabLotacoes.Show()
            Case 4 'Tabela de Cargos
                f77ESOS1030TabCargos.Show()
            Case 5 'Tabela de Cargos Públicos
                f77ESOS1035CarrPub.Show()
            Case 6 'Tabela de Funções Públicas
                f77ESOS1040TabFuncaoCC.Show()
            Case 7 'Tabela de Horários
                f77ESOS1050TabHorarios.Show()
            Case 8 'Ambiente de Trabalho - Agentes Nocivos
                f77ESOS1060AmbTrabalho.Show()
            Case 9 'Tabela de Processos
                f77ESOS1070TabProcessos.Show()
            Case 10 'Tabela de Operadores Portuários
                f77ESOS1080TabOperPortuarios.Show()
        End Select

        Me.MousePointer = MousePointerConstants.vbDefault
        Exit Sub

TrataErro:
        Call CR77Lib.oErr.CR_TrataErros(Err.Number, ErrorToString, 0, "eSocial - Tabelas")
        Me.MousePointer = MousePointerConstants.vbDefault
        Exit Sub
    End Sub

    Private Sub mnuHistOpc_Click(ByRef Index As Short)

        ' With Resume Next, any failure while setting the properties or showing the form is
        ' ignored silently. Only index 0 does anything.
        On Error Resume Next

        picSelEmp.Visible = False

        If Index = 0 Then
            ' HelpID and Privilegios are assigned before Show so the form already has them when it
            ' opens.
            f76HistoricoCodGfip.HelpID = 60401000
            f76HistoricoCodGfip.Privilegios = L_LIB.P_Priv.HistCodGfip
            f76HistoricoCodGfip.Show()
        End If

    End Sub

    Private Sub mnuOpcoes_Click() Handles mnuOpcoes.Click

        'A tabela Opções deve existir com, ao menos, um registro para a EMpresa
        'Isso e responsabilidade da LIB77
        On Error Resume Next

        Me.MousePointer = MousePointerConstants.vbHourglass

        With L_LIB.oOpcMgr
            ' The title flag is copied from HSIS before CR_Exibe, so the dialog uses the current
            ' setting.
            .CR_MostraTitulo = HSIS.MostraTituloTBar

            Call .CR_Exibe()
        End With

        ' The options are reloaded after CR_Exibe returns, so values saved in the dialog are read
        ' back. Under Resume Next, a failure in either step still reaches the pointer reset.
        Call L_LIB.L_sCarregaOpcoes()

        Me.MousePointer = MousePointerConstants.vbDefault

    End Sub

    Private Sub mnuOperOpc_Click(ByRef Index As Short)

        ' Uses Try/Catch instead of On Error: any exception is shown as its bare message. This
        ' handler never changes the pointer.
        Try

            picSelEmp.Visible = False

            Select Case Index

                Case 0 'CAGED = 40 59
                    Call f77Caged40Port768.Show()

                Case 1 'CAGED = 40 60
                    Call f77Caged40.Show()

                Case 2 'Histórico de Exames CAGED
                    Call F77HistExameCAGED.Show()

                Case 4 'Gerar GFIP = 34 29
                    ' A new f77Gfip8 is built on each click, while the other cases use the default
                    ' form instance, so repeated clicks create separate instances.
                    Call New f77Gfip8().Show()

                Case 8 'Rateio Elementos a Mais GFIP = 34 14
                    Call f77Gfip8Rateio.Show()

            End Select

        Catch ex As Exception
            MessageBox.Show(ex.Message)
        End Try

    End Sub

    Private Sub mnuRelatOpc_Click(ByRef Index As Short)

        On Error GoTo TrataErro

        Me.MousePointer = MousePointerConstants.vbHourglass
        picSelEmp.Visible = False

        Select Case Index
            Case 0 'Grupo de Empresas
                Call f77GrpsImprime.Show()
        End Select

TrataFim:

        Me.MousePointer = MousePointerConstants.vbDefault
        Exit Sub

TrataErro:

        Call CR77Lib.oErr.CR_ExibeErros(Err.Number, Err.Description, 0, "Relatórios", 0)
        ' Resume sends the error path back to TrataFim and clears the error, so both paths share
        ' one pointer reset.
        Resume TrataFim

    End Sub

    Private Sub mnuRescOpc_Click(ByRef Index As Short)

        ' Does not hide picSelEmp, and ignores errors from either Show.
        On Error Resume Next

        Select Case Index
            Case 1
                Call f77Grrf.Show()
            Case 2
                Call f77HomologNet.Show()
        End Select

    End Sub
	
	''' <summary>
	''' Each tick either locks the module (when unlocked and a limit is hit) or attempts the unlock
	''' login (when locked). Lock and unlock can both happen in the same tick.
	''' </summary>
	Private Sub Timer1_Timer() Handles Timer1.Timer

        Dim lilast_Inp_info As LASTINPUTINFO
        ' cbSize must hold the structure length before GetLastInputInfo is called.
        lilast_Inp_info.cbSize = VB6Methods.Len6(lilast_Inp_info)
        GetLastInputInfo(lilast_Inp_info)
        ' Idle milliseconds since the last input are turned into whole seconds, capped at
        ' Short.MaxValue so the value fits a Short. For example, an idle time of 125400 ms gives
        ' 125.4, which is formatted with no decimals and becomes 125.
        Dim ssec As Short = CShort(FormatNumber(Math.Min((GetTickCount() - lilast_Inp_info.dwTime) / 1000, Short.MaxValue), 0))

        ' Lock checks run only while unlocked. Every branch that finds no reason to lock exits the
        ' Sub, so the code after End If is reached only when the module is locked.
        If I_ModBloqInatRestAcesso = False Then 'Controle de acesso
            ' Saves the current idle seconds as the baseline the unlock condition compares
            ' against.
            I_TempoAnterior = ssec
            ' Users at level 0 skip the restricted-hour rule. If CR_f77VerificaRestrHorario
            ' returns False, the inactivity limit decides instead.
            If I_RestricaoHorario = 1 And HSIS.UsrNivel <> 0 Then 'Controle de acesso - horario
                If Not oModObj.CR_f77VerificaRestrHorario(HSIS.UsrNome, I_ProcGeracaoAtivo) Then
                    If I_TempoMaxInatividade > 0 Then
                        ' The limit is in minutes: with I_TempoMaxInatividade = 15, the module
                        ' locks at 900 idle seconds. A limit of 0 disables locking by inactivity.
                        If ssec >= I_TempoMaxInatividade * 60 Then
                            oAudit.CR_Registra("Módulo bloqueado por limite do tempo de inatividade")
                        Else
                            Exit Sub
                        End If
                    Else
                        Exit Sub
                    End If
                Else
                    oAudit.CR_Registra("Módulo bloqueado por entrada em horário restrito")
                End If
            ElseIf I_TempoMaxInatividade > 0 Then

                If ssec >= I_TempoMaxInatividade * 60 Then
                    oAudit.CR_Registra("Módulo bloqueado por limite do tempo de inatividade")
                Else
                    Exit Sub
                End If

            Else
                Exit Sub
            End If
            ' Polls every second while locked so the unlock check below runs promptly.
            CR77LibView.FMDI.Timer1.Interval = 1000
            I_ModBloqInatRestAcesso = True
            Call sSetStatus(0)
            ' Only indices 0, 2, 3, 4 and 6 are disabled; indices 1 and 5 are left as they are,
            ' and the unlock code re-enables the same five.
            CR77LibView.FMDI.mnuArqOpc(0).Enabled = False
            CR77LibView.FMDI.mnuArqOpc(2).Enabled = False
            CR77LibView.FMDI.mnuArqOpc(3).Enabled = False
            CR77LibView.FMDI.mnuArqOpc(4).Enabled = False
            CR77LibView.FMDI.mnuArqOpc(6).Enabled = False
            picSelEmp.Visible = False
            Toolbar.Buttons.Item("EMPRESA").Enabled = False
            stBar_Panel3.Text = "BLOQUEADO"
            Dim f As VB6Form
            For Each f In VisualBasic6_Support.Forms6
                ' Disables every visible form except this MDI parent, so only the parent stays
                ' usable while locked.
                If f.Visible = True And f.Name <> Me.Name Then
                    f.Enabled = False
                End If
            Next
        End If

        ' Skips the login while a generation process is active (I_ProcGeracaoAtivo > 0) and idle
        ' time has not dropped below the baseline. Fresh input shrinks ssec below I_TempoAnterior
        ' and triggers the login; with no process active, the login runs right away, even in the
        ' tick that locked.
        If Not (I_ProcGeracaoAtivo > 0 And ssec >= I_TempoAnterior) Then 'Processo Automático de Geração de Arquivo
            Dim oPerfil As CRLgnMgr80.CRPerfil = oLogin.CR_LoginInternoFlexivel(HSIS.UsrNome)
            If Not oPerfil Is Nothing Then
                ' A Nothing profile or one with an empty CR_UserID leaves the module locked, and
                ' the check repeats next tick.
                If Not oPerfil.CR_UserID = "" Then
                    HSIS.UsrNivel = oPerfil.CR_UserNivel
                    HSIS.UsrNome = oPerfil.CR_UserID
                    HSIS.UsrNomeNivel = oPerfil.CR_UserNomeNivel
                    HSIS.UsrPrivilegioNivel = oPerfil.CR_UserPrivilegioNivel
                    ' The audit user is stored in upper case, taken from the name just copied from
                    ' the profile.
                    oAudit.CR_aUserID = UCase(HSIS.UsrNome)

                    ' Status is set with -1 and then set back to 0 if L_fVerificaAcesso fails, yet
                    ' the menus and forms below are re-enabled in both cases.
                    Call sSetStatus(-1)
                    If Not L_LIB.L_fVerificaAcesso() Then
                        Call sSetStatus(0)
                    End If
                    CR77LibView.FMDI.mnuArqOpc(0).Enabled = True
                    CR77LibView.FMDI.mnuArqOpc(3).Enabled = True
                    CR77LibView.FMDI.mnuArqOpc(2).Enabled = True
                    CR77LibView.FMDI.mnuArqOpc(4).Enabled = True
                    CR77LibView.FMDI.mnuArqOpc(6).Enabled = True
                    stBar_Panel3.Text = "ATIVO"
                    Dim f As VB6Form
                    For Each f In VisualBasic6_Support.Forms6
                        ' Re-enables every form found disabled, not only those this timer
                        ' disabled.
                        If f.Enabled = False Then
                            f.Enabled = True
                        End If
                    Next
                    I_ModBloqInatRestAcesso = False
                    ' Returns to one-minute polling and resets the idle baseline before auditing
                    ' the unlock.
                    CR77LibView.FMDI.Timer1.Interval = 60000
                    I_TempoAnterior = ssec
                    oAudit.CR_Registra("Módulo desbloqueado")
                End If
            End If
        End If

    End Sub
End Class
