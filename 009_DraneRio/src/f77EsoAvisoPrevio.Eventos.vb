' Event handlers for a form that keeps notice-period records (the S-2250 event, in plain or
' cancellation form) and can turn them into exclusion records. The module-level mTipoEvento picks
' the variant: 1 is the plain notice, 2 is cancellation, and any other value makes the save and
' delete branches do nothing. Rows in GridHeader count as selected when column 0 holds picOk's
' picture. Every action loads the row's key from columns 1 to 4 and 9 into the shared o77AvPrv
' object and then calls BuscaChave, Salva or Exclui on it. Form_Load must run first, because it
' gives o77AvPrv, oExclEventos and the other data objects the connection and database class from
' the login session.
Imports VBLibrary

Partial Friend Class f77EsoAvisoPrevio
	Inherits VB6Form
	
    'UPGRADE_NOTE: oEmp foi atualizado para uma nova classe. Clique aqui para obter mais informações: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="A9E4979A-37FA-4718-9994-97DD76ED70A7"'

	Private Sub cmdGeraExclEvento_Click() Handles cmdGeraExclEvento.Click
		
		' Waits one second after the click, and only then reads the date and time. Every
		' exclusion row saved in this run shares that single
		' DataGeracao/HoraGeracao pair.
		System.Threading.Thread.Sleep(1000)
		
		Dim ldDatGeracao As Date
		Dim lsHorGeracao As String = ""
		Dim liRegSel As Short
		
		' One date and time are read here, before any row is processed, so each exclusion row
		' saved in this click carries the same generation key.
		ldDatGeracao = VB6Methods.Format6(Today, "dd/mm/yyyy")
		lsHorGeracao = VB6Methods.Format6(TimeOfDay, "hh:mm:ss")
		
		' The two branches differ only in the crESocialTpAviso value passed to MontaSet.
		If mTipoEvento = 1 Then
			Dim vErro As Boolean = False
			' Row 0 is skipped. A row is handled only when column 0 holds the same picture object
			' as picOk, so setting the check picture elsewhere is what selects a row.
			For i As Short = 1 To GridHeader.Rows - 1
				GridHeader.Row = i
				
				GridHeader.Col = 0
				
				If GridHeader.CellPicture Is picOk.Picture Then
					liRegSel = liRegSel + 1
					
					With o77AvPrv
						' The record key is the generation date and time (columns 1 and 2), the
						' company (3), the branch (4) and the identification key (9).
						.DataGeracao = GridHeader.TextMatrix(GridHeader.RowSel, 1)
						.HoraGeracao = GridHeader.TextMatrix(GridHeader.RowSel, 2)
						.CodEmpresa = GridHeader.TextMatrix(GridHeader.RowSel, 3)
						.NroFilial = GridHeader.TextMatrix(GridHeader.RowSel, 4)
						.chvIdentificacao = GridHeader.TextMatrix(GridHeader.RowSel, 9)
						.TotalSet = False
                        .MontaSet(crESocialTpAviso.esAvisoPrevio)
                        ' Only a record whose MontaSet returns 0 in Retorno is marked and copied.
                        ' Other selected rows still count in liRegSel but produce nothing.
                        If .Retorno = 0 Then
                            .BuscaChave()
                            ' The source record is saved as an alteration with Exportado set to
                            ' "E", and only after that is the exclusion row built from its fields.
                            .Exportado = "E"
                            .Salva(CR77Lib.CR_EnumTpAcessoGravacao.crTpAcessoAlteracao)
                            With oExclEventos
                                .DataGeracao = ldDatGeracao
                                .HoraGeracao = lsHorGeracao
                                .CodEmpresa = o77AvPrv.CodEmpresa
                                .NroFilial = o77AvPrv.NroFilial
                                .IndExportacao = "S"
                                .Exportado = ""
                                .Evento = o77AvPrv.Evento
                                .tpAmb = o77AvPrv.tpAmb
                                .procEmi = o77AvPrv.procEmi
                                .verProc = o77AvPrv.verProc
                                .tpInscricao = o77AvPrv.tpInscricao
                                .nrInscricao = o77AvPrv.nrInscricao
                                ' The receipt the source record got back (nrReciboRetorno) becomes
                                ' the receipt of the event being excluded, and the new row's own
                                ' return receipt starts empty.
                                .nrReciboEvento = o77AvPrv.nrReciboRetorno
                                .cpfTrab = o77AvPrv.cpfTrab
                                .nisTrab = o77AvPrv.nisTrab
                                .indApuracao = 0
                                .perApuracao = ""
                                .BuscaChave()
                                ' idEvento is computed after BuscaChave, from the employer's
                                ' registration type and number with the fixed event code "S-3000".
                                .idEvento = CR77Lib.oModObj.CR_f77GetIdEvento(.tpInscricao, .nrInscricao, "S-3000")
                                .nrReciboRetorno = ""
                                .Salva(CR77Lib.CR_EnumTpAcessoGravacao.crTpAcessoInclusao)
                            End With
                            ' vErro is set True once any exclusion row is saved, and it only
                            ' decides whether the information message below is shown.
                            vErro = True
                        End If
                    End With
				End If
			Next 
			
			If vErro Then
                VB6Methods.MsgBox6("Foi gerado o evento de exclusão, o procedimento de envio deve ser executado na tela do evento S-3000!", MsgBoxStyle.Information)
			End If
				
			' If nothing was selected, vErro is still False, so the user sees only this critical
			' message and the grid is not refreshed.
			If liRegSel = 0 Then
                VB6Methods.MsgBox6("Não há nenhum evento selecionado para a exclusão!", MsgBoxStyle.Critical, "Crítica")
				Exit Sub
			Else
				' Refreshes the grid after one or more rows were processed, whether or not any
				' exclusion row was actually saved.
				Call CmdBusca_Click()
			End If
		Else
			Dim vErro As Boolean = False
			For i As Short = 1 To GridHeader.Rows - 1
				GridHeader.Row = i
				
				GridHeader.Col = 0
				
				If GridHeader.CellPicture Is picOk.Picture Then
					liRegSel = liRegSel + 1
					
					With o77AvPrv
						.DataGeracao = GridHeader.TextMatrix(GridHeader.RowSel, 1)
						.HoraGeracao = GridHeader.TextMatrix(GridHeader.RowSel, 2)
						.CodEmpresa = GridHeader.TextMatrix(GridHeader.RowSel, 3)
						.NroFilial = GridHeader.TextMatrix(GridHeader.RowSel, 4)
						.chvIdentificacao = GridHeader.TextMatrix(GridHeader.RowSel, 9)
						.TotalSet = False
                        ' Same steps as the branch above, except that MontaSet receives the
                        ' cancellation type.
                        .MontaSet(crESocialTpAviso.esAvisoPrevioCancelamento)
                        If .Retorno = 0 Then
                            .BuscaChave()
                            .Exportado = "E"
                            .Salva(CR77Lib.CR_EnumTpAcessoGravacao.crTpAcessoAlteracao)
                            With oExclEventos
                                .DataGeracao = ldDatGeracao
                                .HoraGeracao = lsHorGeracao
                                .CodEmpresa = o77AvPrv.CodEmpresa
                                .NroFilial = o77AvPrv.NroFilial
                                .IndExportacao = "S"
                                .Exportado = ""
                                .Evento = o77AvPrv.Evento
                                .tpAmb = o77AvPrv.tpAmb
                                .procEmi = o77AvPrv.procEmi
                                .verProc = o77AvPrv.verProc
                                .tpInscricao = o77AvPrv.tpInscricao
                                .nrInscricao = o77AvPrv.nrInscricao
                                .nrReciboEvento = o77AvPrv.nrReciboRetorno
                                .cpfTrab = o77AvPrv.cpfTrab
                                .nisTrab = o77AvPrv.nisTrab
                                .indApuracao = 0
                                .perApuracao = ""
                                .BuscaChave()
                                .idEvento = CR77Lib.oModObj.CR_f77GetIdEvento(.tpInscricao, .nrInscricao, "S-3000")
                                .nrReciboRetorno = ""
                                .Salva(CR77Lib.CR_EnumTpAcessoGravacao.crTpAcessoInclusao)
                            End With
                            vErro = True
                        End If
                    End With
				End If
			Next 
			
			If vErro Then
                VB6Methods.MsgBox6("Foi gerado o evento de exclusão, o procedimento de envio deve ser executado na tela do evento S-3000!", MsgBoxStyle.Information)
			End If
				
			If liRegSel = 0 Then
                VB6Methods.MsgBox6("Não há nenhum evento selecionado para a exclusão!", MsgBoxStyle.Critical, "Crítica")
				Exit Sub
			Else
				Call CmdBusca_Click()
			End If
		End If
	End Sub
	
	Private Sub cmdSelecionaTodos_Click() Handles cmdSelecionaTodos.Click
		Dim liRegistro As Short
		Dim lbPossuiEsocial As Boolean
		Dim lsEnvioRecibo As String = ""
		
        ' Adds the check picture to qualifying rows and never removes it from the others, so rows
        ' marked earlier stay selected.
        For liRegistro = 1 To GridHeader.Rows - 1
            GridHeader.Row = liRegistro

            ' Both branches read column 36 (the send receipt) and then leave the cursor on column
            ' 17.
            If mTipoEvento = 1 Then
                GridHeader.Col = 36
                lsEnvioRecibo = GridHeader.Text
                GridHeader.Col = 17
            Else
                GridHeader.Col = 36
                lsEnvioRecibo = GridHeader.Text
                GridHeader.Col = 17
            End If

            ' A row qualifies only when column 17 reads "S" and column 36 is not empty.
            If GridHeader.Text = "S" And lsEnvioRecibo <> "" Then
                GridHeader.Col = 0
                GridHeader.CellPicture = picOk.Picture
            Else
                GridHeader.Col = 1

                ' Rows with an empty column 1 are skipped without notice. lbPossuiEsocial ensures
                ' the warning is shown at most once per click, however many rows fail.
                If GridHeader.Text <> "" Then
                    If Not lbPossuiEsocial Then
                        VB6Methods.MsgBox6("Somente registros com Recibo de Retorno do ambiente do eSocial podem ser selecionados!", MsgBoxStyle.Critical, "Crítica")
                    End If
                    lbPossuiEsocial = True
                End If
            End If
        Next
    End Sub

    Private Sub cmdTodDes_Click(ByRef Index As Short)
		' The Index argument chooses which lstDados list gets all its items cleared (False) or
		' checked (True).
		Call sMarcaDesmarcaTodos(lstDados.Item(Index), False)
	End Sub
	
	Private Sub cmdTodSel_Click(ByRef Index As Short)
		Call sMarcaDesmarcaTodos(lstDados.Item(Index), True)
	End Sub
	
	Private Sub CRMATR1_Erro(ByVal CodErro As Integer, ByVal Descricao As String, ByVal Onde As String, ByVal Tipo As Short) Handles CRMATR1.Erro
        ' Forwards the matriculation control's errors to the shared error display, with style 16
        ' and a fixed title.
        Call CR77Lib.oErr.CR_ExibeErros(CodErro, Descricao, 16, "Seleção de Matrícula", Tipo)
	End Sub
	
	'UPGRADE_WARNING: O evento CRMATR1.Resposta pode disparar agora antes do evento Form_Load em UserForm1. Clique aqui para obter mais informações: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="88B12AE1-6DE0-48A0-86F1-60C0686C026A"'
	Private Sub CRMATR1_Resposta(ByVal Status As Boolean) Handles CRMATR1.Resposta
		Dim lsNome As String
		Dim liNroReg As Short
		Dim resposta As Boolean
		
		' Errors in this handler are ignored, so a failed lookup below just moves on to the next
		' statement.
		On Error Resume Next
		
		'UPGRADE_NOTE: DoEvents foi atualizado para DoEvents6. Clique aqui para obter mais informações: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="A9E4979A-37FA-4718-9994-97DD76ED70A7"'
		VB6Methods.DoEvents6()
		
		' A False Status means no employee was chosen, and nothing is added.
		If Not Status Then Exit Sub
		
		With CRMATR1
			
			resposta = False
			
			For liNroReg = 0 To lstDados.Item(2).ListCount - 1
				' Compares the person type with the text before the first "-" in each entry of
				' list 2. For an entry "12 - X", InStr gives 4, Left takes "12 " and Trim gives
				' "12".
				If .CR_oTpPessoaCodigo = Trim(Strings.Left(lstDados.Item(2).List(liNroReg), InStr(lstDados.Item(2).List(liNroReg), "-") - 1)) Then
					resposta = True
					Exit For
				End If
			Next liNroReg
			
			' Employees whose person type is not in list 2 are refused.
			If Not resposta Then
                VB6Methods.MsgBox6("Colaborador com tipo de pessoa não habilitado para este evento do eSocial!", MsgBoxStyle.Critical, "Crítica")
				Exit Sub
			End If
			
			For liNroReg = 0 To lstDados.Item(3).ListCount - 1
				
				' Each entry of list 3 ends in a 10-character, right-aligned person code. Val of
				' those last 10 characters is compared, so an employee already in the list is not
				' added twice.
				If .CR_oCodPessoa = Val(Strings.Right(lstDados.Item(3).List(liNroReg), 10)) Then
					Exit Sub
				End If
			Next liNroReg
			
			' The 200 spaces separate the visible text from the trailing person code. That code is
			' padded to 10 characters, which is the width the duplicate check above reads back.
			lsNome = .CR_oMatricula & "  -  " & .CR_oNomePessoa & "  (Filial: " & .CR_oNroFilial & ")" & Space(200) & CR77Lib.oLib.CR_fAjustaDireita(.CR_oCodPessoa, 10, "")
			Call lstDados.Item(3).AddItem(lsNome, -1)
			
		End With
	End Sub
	
	Private Sub CRTBAR1_Clicado(ByVal Button As VB6Button) Handles CRTBAR1.Clicado
		' Any error in a toolbar action is reported at L7 and then goes on to L6, which restores
		' the mouse pointer.
		On Error GoTo L7
		Select Case Button.Key
			Case "SAI"
				' Closing exits at once, before the pointer reset at L6.
				Me.Close()
				Exit Sub
			Case "EDITA"
				Call sBloqueiaCampos(False)
				
				' EDITA also clears iExclGeracao, so a later delete removes a single record and
				' not a whole generation.
				CRTBAR1.CR_SetBarra("2211100")
				iExclGeracao = False
				SSTab1.Tab = 1

            Case "CANCELA"
                Call sLimpaCampos()
                Call sBloqueiaCampos(True)
                ' Puts the toolbar back into the same state Form_Load sets.
                CRTBAR1.CR_SetBarra("2222200")
            Case "SALVA"
                ' Without the edit privilege the handler exits before doing anything.
                If Not CR77Lib.CR_f76ChecaUsrPriv(lsUsrPrivInd, CRSegMgr80.crEnumPrivilegios.crPrivEditar, 0) Then Exit Sub

                If mTipoEvento = 1 Then
                    With o77AvPrv
                        .DataGeracao = GridHeader.TextMatrix(GridHeader.RowSel, 1)
                        .HoraGeracao = GridHeader.TextMatrix(GridHeader.RowSel, 2)
                        .CodEmpresa = GridHeader.TextMatrix(GridHeader.RowSel, 3)
                        .NroFilial = GridHeader.TextMatrix(GridHeader.RowSel, 4)
                        .chvIdentificacao = GridHeader.TextMatrix(GridHeader.RowSel, 9)

                        .IndExportacao = txCampo.Item(0).Text
                        .Exportado = txCampo.Item(1).Text
                        ' CShort fails on a blank or non-numeric field 8, and that error goes to
                        ' L7 without saving.
                        .indRetificacao = CShort(txCampo.Item(8).Text)
                        .nrRecibo = txCampo.Item(9).Text

                        .BuscaChave()
                        ' Exportado is assigned again after BuscaChave, so the text box value is
                        ' what gets saved even if BuscaChave changed the property.
                        .Exportado = txCampo.Item(1).Text
                        .Salva(CR77Lib.CR_EnumTpAcessoGravacao.crTpAcessoAlteracao)

                        ' Only a save that returns 0 is audited, refreshes the grid and presses
                        ' the toolbar exit button.
                        If .Retorno = 0 Then
                            CR77Lib.oAudit.CR_Registra("S-2250 Aviso Previo/Edita/Data-Hora " & .DataGeracao & "-" & .HoraGeracao & " /Empresa " & .CodEmpresa & " /Filial " & .NroFilial & " /CPF: " & .cpfTrab)
                            Call CmdBusca_Click()
                            CRTBAR1.CR_ClicaBotao(CRToolBar80.crEnumTBBotoes.crTBSaida)
                        End If
                    End With
                    SSTab1.Tab = 0
                ElseIf mTipoEvento = 2 Then
                    With o77AvPrv
                        .DataGeracao = GridHeader.TextMatrix(GridHeader.RowSel, 1)
                        .HoraGeracao = GridHeader.TextMatrix(GridHeader.RowSel, 2)
                        .CodEmpresa = GridHeader.TextMatrix(GridHeader.RowSel, 3)
                        .NroFilial = GridHeader.TextMatrix(GridHeader.RowSel, 4)
                        .chvIdentificacao = GridHeader.TextMatrix(GridHeader.RowSel, 9)

                        .IndExportacao = txCampo.Item(0).Text
                        .Exportado = txCampo.Item(1).Text
                        .indRetificacao = CShort(txCampo.Item(8).Text)
                        .nrRecibo = txCampo.Item(9).Text

                        .BuscaChave()
                        .Exportado = txCampo.Item(1).Text
                        .Salva(CR77Lib.CR_EnumTpAcessoGravacao.crTpAcessoAlteracao)

                        If .Retorno = 0 Then
                            CR77Lib.oAudit.CR_Registra("S-2250 Aviso Prévio Cancelamento/Edita/Data-Hora " & .DataGeracao & "-" & .HoraGeracao & " /Empresa " & .CodEmpresa & " /Filial " & .NroFilial & " /CPF: " & .cpfTrab)
                            Call CmdBusca_Click()
                            CRTBAR1.CR_ClicaBotao(CRToolBar80.crEnumTBBotoes.crTBSaida)
                        End If
                    End With
                End If
			Case "EXCLUI"
				If Not CR77Lib.CR_f76ChecaUsrPriv(lsUsrPrivInd, CRSegMgr80.crEnumPrivilegios.crPrivExcluir, 0) Then Exit Sub
				If iExclGeracao Then
                    ' Confirming a whole-generation delete shows the first 10 characters of
                    ' lstLista's text as the date and characters 14 to 21 as the time. For
                    ' example, "dd/mm/yyyy - hh:mm:ss" puts the time at position 14. Answering
                    ' anything but Yes leaves the Select and goes to L6.
                    If VB6Methods.MsgBox6(" Você confirma a exclusão de toda geração Data: " & Strings.Left(lstLista.Text, 10) & _
                        "  Hora: " & Mid(lstLista.Text, 14, 8), MsgBoxStyle.Question + MsgBoxStyle.YesNo + MsgBoxStyle.DefaultButton2, "Exclusão") <> MsgBoxResult.Yes Then Exit Select
                Else
                    If CR77Lib.oErr.CR_Msg(12, 292, "Exclusão") <> MsgBoxResult.Yes Then Exit Select
                End If
				' The hourglass is set only after the privilege check and the confirmation, and L6
				' puts the default pointer back.
				Me.MousePointer = VBRUN.MousePointerConstants.vbHourglass
				
				If mTipoEvento = 1 Then
					With o77AvPrv
						' For a whole-generation delete, the branch is set to 0 and the
						' identification key is left empty, so only the date, time and company
						' come from the grid.
						If iExclGeracao Then
							.DataGeracao = GridHeader.TextMatrix(GridHeader.RowSel, 1)
							.HoraGeracao = GridHeader.TextMatrix(GridHeader.RowSel, 2)
							.CodEmpresa = GridHeader.TextMatrix(GridHeader.RowSel, 3)
							.NroFilial = 0
							.chvIdentificacao = ""
						Else
							.DataGeracao = GridHeader.TextMatrix(GridHeader.RowSel, 1)
							.HoraGeracao = GridHeader.TextMatrix(GridHeader.RowSel, 2)
							.CodEmpresa = GridHeader.TextMatrix(GridHeader.RowSel, 3)
							.NroFilial = GridHeader.TextMatrix(GridHeader.RowSel, 4)
							.chvIdentificacao = GridHeader.TextMatrix(GridHeader.RowSel, 9)
						End If
						.Exclui()
						' A failed Exclui skips the audit and the clearing, but the list or grid
						' below is reloaded either way.
						If .Retorno = 0 Then
                            CR77Lib.oAudit.CR_Registra("S-2250 Aviso Prévio/Exclui/Data-Hora " & .DataGeracao & "-" & .HoraGeracao & " /Empresa " & .CodEmpresa & " /Filial " & .NroFilial & " /CPF: " & .cpfTrab)
                            CRTBAR1.CR_ClicaBotao(CRToolBar80.crEnumTBBotoes.crTBSaida)
                            Call sLimpaCampos()
                            Call sMontaGridAvPrevio()
                        End If
                    End With

                    ' After a generation delete the generation list is reloaded and the flag is
                    ' reset, before the grid is rebuilt a second time.
                    If iExclGeracao Then
                        Call sCarregaLista()
                        iExclGeracao = False
                        Call sMontaGridAvPrevio()
                    Else
                        Call CmdBusca_Click()
                    End If
                ElseIf mTipoEvento = 2 Then
                    With o77AvPrv
                        If iExclGeracao Then
                            .DataGeracao = GridHeader.TextMatrix(GridHeader.RowSel, 1)
                            .HoraGeracao = GridHeader.TextMatrix(GridHeader.RowSel, 2)
                            .CodEmpresa = GridHeader.TextMatrix(GridHeader.RowSel, 3)
                            .NroFilial = 0
                            .chvIdentificacao = ""
                        Else
                            .DataGeracao = GridHeader.TextMatrix(GridHeader.RowSel, 1)
                            .HoraGeracao = GridHeader.TextMatrix(GridHeader.RowSel, 2)
                            .CodEmpresa = GridHeader.TextMatrix(GridHeader.RowSel, 3)
                            .NroFilial = GridHeader.TextMatrix(GridHeader.RowSel, 4)
                            .chvIdentificacao = GridHeader.TextMatrix(GridHeader.RowSel, 9)
                        End If
                        ' Same delete steps as the plain-notice branch, with the cancellation text
                        ' in the audit entry.
                        .Exclui()
                        If .Retorno = 0 Then
                            CR77Lib.oAudit.CR_Registra("S-2250 Aviso Prévio Cancelamento/Exclui/Data-Hora " & .DataGeracao & "-" & .HoraGeracao & " /Empresa " & .CodEmpresa & " /Filial " & .NroFilial & " /CPF: " & .cpfTrab)
                            CRTBAR1.CR_ClicaBotao(CRToolBar80.crEnumTBBotoes.crTBSaida)
                            Call sLimpaCampos()
                            Call sMontaGridAvPrevio()
                        End If
                    End With

                    If iExclGeracao Then
                        Call sCarregaLista()
                        iExclGeracao = False
                        Call sMontaGridAvPrevio()
                    Else
                        Call CmdBusca_Click()
                    End If
                End If
        End Select
' Every path through the Select that does not close the form ends here, including Exit Select and
' the Resume from L7.
L6:
        Me.MousePointer = VBRUN.MousePointerConstants.vbDefault
        Exit Sub

L7:
        ' Shows the trapped error's number and description with style 16 under the title
        ' "Operação", and then restores the pointer.
        X = CR77Lib.oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Operação", 0)
        Resume L6
	End Sub
	
	Private Sub Form_Load() Handles MyBase.Load
        'UPGRADE_WARNING: Comparação de um objeto de ícone a Nothing ou Is null detectadas. Clique aqui para obter mais informações: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="092479F2-40E6-4CF4-969A-8C8B2A316B40"'
        Me.Icon = CR77LibView.FMDI.Icon
        Me.Top = 0
        Me.Left = 0

        ' The privilege key stored here is what the save and delete checks test later.
        lsUsrPrivInd = L_LIB.P_Priv.AvPrevio
        Call CRTBAR1.CR_MostraTitulo(CR77LibLogin.HSIS.MostraTituloTBar)
        Call CRTBAR1.CR_SetBarra("2222200")

        With o77AvPrv
            ' Each data object gets the session's connection and database class. The property
            ' names differ between objects (BD/TipoBanco, CR_-prefixed), but the values are the
            ' same.
            .BDConexao = CR77LibLogin.HSIS.BDConexao
            .BDClasse = CR77LibLogin.HSIS.BDClasse
        End With

        With oSelRsc
            .BD = CR77LibLogin.HSIS.BDConexao
            .TipoBanco = CR77LibLogin.HSIS.BDClasse
        End With

        With oEmp
            .CR_BDClasse = CR77LibLogin.HSIS.BDClasse
            .CR_BDConexao = CR77LibLogin.HSIS.BDConexao
            .CR_TempPath = CR77LibLogin.HSIS.DiretorioTemp
        End With

        With oFilial
            .BDConexao = CR77LibLogin.HSIS.BDConexao
            .BDClasse = CR77LibLogin.HSIS.BDClasse
        End With

        With oParGlo
            .BD = CR77LibLogin.HSIS.BDConexao
            .TipoBanco = CR77LibLogin.HSIS.BDClasse
        End With

        With oParFil
            .BD = CR77LibLogin.HSIS.BDConexao
            .TipoBanco = CR77LibLogin.HSIS.BDClasse
        End With

        With oExclEventos
            .BDConexao = CR77LibLogin.HSIS.BDConexao
            .BDClasse = CR77LibLogin.HSIS.BDClasse
        End With

        ' ReDim(11) gives indices 0 to 11. Filling starts at 1, and entry 1 has code 0 with empty
        ' text, which serves as the blank choice.
        ReDim vtESTipoCategoria(11)
        vtESTipoCategoria(1).CodTipo = 0
        vtESTipoCategoria(1).DenTipo = ""
        vtESTipoCategoria(2).CodTipo = 1
        vtESTipoCategoria(2).DenTipo = "1-Empregado"
        vtESTipoCategoria(3).CodTipo = 2
        vtESTipoCategoria(3).DenTipo = "2-Avulso Portuário"
        vtESTipoCategoria(4).CodTipo = 3
        vtESTipoCategoria(4).DenTipo = "3-Avulso Não Portuário"
        vtESTipoCategoria(5).CodTipo = 4
        vtESTipoCategoria(5).DenTipo = "4-Servidor Público"
        vtESTipoCategoria(6).CodTipo = 5
        vtESTipoCategoria(6).DenTipo = "5-Cessão-Dirigente Sindical"
        vtESTipoCategoria(7).CodTipo = 6
        vtESTipoCategoria(7).DenTipo = "6-Cessão-Trabalhador Cedido"
        vtESTipoCategoria(8).CodTipo = 7
        vtESTipoCategoria(8).DenTipo = "7-Contribuinte Individual"
        vtESTipoCategoria(9).CodTipo = 8
        vtESTipoCategoria(9).DenTipo = "8-Estagiário"
        vtESTipoCategoria(10).CodTipo = 9
        vtESTipoCategoria(10).DenTipo = "9-Médico Residente"
        vtESTipoCategoria(11).CodTipo = 10
        vtESTipoCategoria(11).DenTipo = "10-Outros"

        ' Entries 1 to 5 are filled, and entry 1 is again the blank choice with code 0. The codes
        ' jump from 3 to 9.
        ReDim vtESTipoVinculo(10)
        vtESTipoVinculo(1).CodTipo = 0
        vtESTipoVinculo(1).DenTipo = ""
        vtESTipoVinculo(2).CodTipo = 1
        vtESTipoVinculo(2).DenTipo = "1-Vínculo Normal de Empregado"
        vtESTipoVinculo(3).CodTipo = 2
        vtESTipoVinculo(3).DenTipo = "2-Sem Vínculo COM Inf. Início e Fim de Atividade"
        vtESTipoVinculo(4).CodTipo = 3
        vtESTipoVinculo(4).DenTipo = "3-Sem Vínculo SEM Inf. Início e Fim de Atividade"
        vtESTipoVinculo(5).CodTipo = 9
        vtESTipoVinculo(5).DenTipo = "9-Outros"

        ' The employee selector is set up for individuals with employee records in any situation,
        ' with selection allowed. CR_fStartMATRIC applies these settings to CRMATR1.
        With CRLibMatric.MATRIC
            .Cadastro = CRSelMat80.crEnumTipoCadastro.crTipoEmpregado
            .Pessoa = CRSelMat80.crEnumTipoPessoa.crtpFisica
            .Situacao = CRSelMat80.crEnumUltimaSituacao.crMatSituacaoTodas
            .PermiteSelecao = True
            .TituloQuadro = "Seleção Individual"
        End With
        Call CRLibMatric.CR_fStartMATRIC(CRMATR1)
        SSTab2.Tab = 0
        SSTab2.TabVisible(0) = True

        SSTab2.TabVisible(1) = True
        SSTab2.TabVisible(2) = True
        SSTab2.TabVisible(3) = True

        ' List 4 offers the two event variants, with the plain notice preselected.
        lstDados.Item(4).AddItem("Aviso Prévio", -1)
        lstDados.Item(4).Selected(0) = True

        lstDados.Item(4).AddItem("Aviso Prévio Cancelamento", -1)
        lstDados.Item(4).Selected(1) = False

        ' All three tabs were just made visible, so lists 0 to 2 are all loaded.
        If SSTab2.TabVisible(0) Then
            Call sCarregaDados(0)
        End If

        If SSTab2.TabVisible(1) Then
            Call sCarregaDados(1)
        End If

        If SSTab2.TabVisible(2) Then
            Call sCarregaDados(2)
        End If

        Call sBloqueiaCampos(True)
        Call sDefineTamCampo()

        ' The competence field gets the four-digit year followed by the month padded to two
        ' digits. Month 3 gives "03".
        txeCompet.Text = Year(Today) & VB6Methods.Format6(Month(Today), "0#")

        ' The first event-type option is selected last, after the lists and fields are ready.
        opTipoEvento.Item(0).Value = True

    End Sub
	
	Private Sub Form_Unload(ByRef Cancel As Short) Handles Me.Unload
		' Errors while unloading are ignored. The only work is clearing midEvento.
		On Error Resume Next
		
		midEvento = ""
	End Sub
End Class
