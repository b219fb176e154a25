' Lets the user edit and delete stored records of two eSocial events: S-2240 through oEsoCnAmTr
' when mTipoEvento is 1, and S-2241 through oEsoCnInPeAp when it is 2. Form_Load gives every data
' object the session connection, fills the lookup arrays and sets the default filters. Picking a
' generation in lstLista runs the search, and clicking a GridHeader row loads that record's four
' editable values into txCampo. The toolbar handler then saves or deletes, reading the key from
' the selected grid row or from the list text. iExclGeracao decides whether a delete covers the
' whole generation or one row, and each successful save or delete is recorded through oAudit.
Imports VB = Microsoft.VisualBasic
Imports VBLibrary
Imports VBLibrary.VB6Parser
Imports VBLibrary.VB6Support
Imports CRLib
Imports CRLib.CR77LibLogin
Partial Friend Class f77ESOCondAmbFatRisco
	Inherits VB6Form
	
    ''' <summary>
    ''' Dispatches on the button's Key. Any runtime error jumps to L7, which shows it and resumes at
    ''' L6 to restore the default mouse pointer. SAI closes the form and returns at once, and an
    ''' unmatched key falls through to L6.
    ''' </summary>
    Private Sub CRTBAR1_Clicado(ByVal Button As VBLibrary.VB6Button) Handles CRTBAR1.Clicado
        On Error GoTo L7
        Select Case Button.Key
            Case "SAI"
                Close()
                Exit Sub
            ' Unlocks the four editable fields and clears iExclGeracao, so a later EXCLUI acts on
            ' the selected grid row rather than on the whole generation picked in lstLista.
            Case "EDITA"
                Call sBloqueiaCampos(False)
                Call CRTBAR1.CR_SetBarra("2211100")
                iExclGeracao = False
                SSTab1.Tab = 1
            Case "CANCELA"
                ' Clears and relocks the fields, and resets the toolbar to the same pattern
                ' Form_Load sets.
                Call sLimpaCampos()
                Call sBloqueiaCampos(True)
                Call CRTBAR1.CR_SetBarra("2222200")
            Case "SALVA"
                ' Saving needs the edit privilege for the index Form_Load stores in lsUsrPrivInd;
                ' without it the handler returns before anything is written.
                If Not CR_f76ChecaUsrPriv(lsUsrPrivInd, crPrivEdita, 0) Then Exit Sub
                If mTipoEvento = 1 Then
                    ' The record key comes from columns 1, 2, 3, 4, 9 and 29 of the row in RowSel.
                    ' The editable values come from txCampo 0, 1, 8 and 9, the same indices that
                    ' sBloqueiaCampos locks and sDefineTamCampo sizes.
                    With oEsoCnAmTr
                        .DataGeracao = GridHeader.get_TextMatrix(GridHeader.RowSel, 1)
                        .HoraGeracao = GridHeader.get_TextMatrix(GridHeader.RowSel, 2)
                        .CodEmpresa = GridHeader.get_TextMatrix(GridHeader.RowSel, 3)
                        .NroFilial = GridHeader.get_TextMatrix(GridHeader.RowSel, 4)
                        .chvIdentificacao = GridHeader.get_TextMatrix(GridHeader.RowSel, 9)
                        .CodAmbiente = GridHeader.get_TextMatrix(GridHeader.RowSel, 29)
                        .IndExportacao = txCampo(0).Text
                        .Exportado = txCampo(1).Text
                        .indRetificacao = txCampo(8).Text
                        .nrRecibo = txCampo(9).Text
                        Call .BuscaChave()
                        ' Exportado is assigned again after BuscaChave, so the value passed into
                        ' Salva(2) is the one in txCampo(1), whatever BuscaChave left in it.
                        .Exportado = txCampo(1).Text
                        Call .Salva(2)
						
                        ' Only a zero Retorno counts as success. The change is then audited with
                        ' the event code, date-hour, company, branch and CPF, the grid is
                        ' refreshed through CmdBusca_Click, and the consult button is clicked by
                        ' code.
                        If .Retorno = 0 Then
                            oAudit.CR_Registra("S-2240 Condições Ambientais de Trabalho - Fatores de Risco" & "/Edita" & "/Data-Hora " & .DataGeracao & "-" & .HoraGeracao & " /Empresa " & .CodEmpresa & " /Filial " & .NroFilial & " /CPF: " & .cpfTrab)
                            Call CmdBusca_Click()
                            Call CRTBAR1.CR_ClicaBotao(crBotConsulta)
                        End If
                    End With
                    ' Only the S-2240 branch switches SSTab1 back to its first tab after saving.
                    SSTab1.Tab = 0
                ElseIf mTipoEvento = 2 Then
                    ' Same sequence as the S-2240 branch, but using the S-2241 object and audit
                    ' text.
                    With oEsoCnInPeAp
                        .DataGeracao = GridHeader.get_TextMatrix(GridHeader.RowSel, 1)
                        .HoraGeracao = GridHeader.get_TextMatrix(GridHeader.RowSel, 2)
                        .CodEmpresa = GridHeader.get_TextMatrix(GridHeader.RowSel, 3)
                        .NroFilial = GridHeader.get_TextMatrix(GridHeader.RowSel, 4)
                        .chvIdentificacao = GridHeader.get_TextMatrix(GridHeader.RowSel, 9)
                        .CodAmbiente = GridHeader.get_TextMatrix(GridHeader.RowSel, 29)
                        .IndExportacao = txCampo(0).Text
                        .Exportado = txCampo(1).Text
                        .indRetificacao = txCampo(8).Text
                        .nrRecibo = txCampo(9).Text
                        Call .BuscaChave()
                        .Exportado = txCampo(1).Text
                        Call .Salva(2)

                        If .Retorno = 0 Then
                            oAudit.CR_Registra("S-2241 Insalubridade, Periculosidade e Aposentadoria Especial" & "/Edita" & "/Data-Hora " & .DataGeracao & "-" & .HoraGeracao & " /Empresa " & .CodEmpresa & " /Filial " & .NroFilial & " /CPF: " & .cpfTrab)
                            Call CmdBusca_Click()
                            Call CRTBAR1.CR_ClicaBotao(crBotConsulta)
                        End If
                    End With
                End If
               
            Case "EXCLUI"
                ' Deletion needs the exclusion privilege. When iExclGeracao is True (set by
                ' lstLista_Click), the whole generation shown in lstLista is deleted; otherwise
                ' only the selected grid row is.
                If Not CR_f76ChecaUsrPriv(lsUsrPrivInd, crPrivExclusao, 0) Then Exit Sub
                If iExclGeracao Then
                    ' Date and time are cut from the list text: characters 1 to 10, then 8
                    ' characters starting at position 14, so positions 11 to 13 are skipped as a
                    ' separator. Any answer but Yes goes to L6 without deleting.
                    If MsgBox6(" " & "Você confirma a exclusão de toda geração" & " " & "Data: " & VB.Left(lstLista.Text, 10) & "  " & "Hora: " & VB.Mid(lstLista.Text, 14, 8), MsgBoxStyle.YesNo Or MsgBoxStyle.Question Or MsgBoxStyle.DefaultButton2, "Exclusão") <> MsgBoxResult.Yes Then
                        GoTo L6
                    End If
                Else
                    ' Single-row deletion is confirmed through the shared message service; any
                    ' answer but Yes aborts.
                    If oErr.CR_Msg(12, 292, "Exclusão") <> MsgBoxResult.Yes Then
                        GoTo L6
                    End If
                End If
                ' The hourglass stays on during the deletion, and L6 restores the pointer on each
                ' path that reaches it, errors included.
                Me.MousePointer = VBRUN.MousePointerConstants.vbHourglass

                If mTipoEvento = 1 Then
                    With oEsoCnAmTr
                        ' For a whole generation, the key is the list's date and time with the
                        ' session company, branch 0 and an empty identification key. CodAmbiente
                        ' keeps whatever value it already had.
                        If iExclGeracao Then
                            .DataGeracao = VB.Left(lstLista.Text, 10)
                            .HoraGeracao = VB.Mid(lstLista.Text, 14, 8)
                            .CodEmpresa = HSIS.CodEmpresa
                            .NroFilial = 0
                            .chvIdentificacao = ""
                        Else
                            .DataGeracao = GridHeader.get_TextMatrix(GridHeader.RowSel, 1)
                            .HoraGeracao = GridHeader.get_TextMatrix(GridHeader.RowSel, 2)
                            .CodEmpresa = GridHeader.get_TextMatrix(GridHeader.RowSel, 3)
                            .NroFilial = GridHeader.get_TextMatrix(GridHeader.RowSel, 4)
                            .chvIdentificacao = GridHeader.get_TextMatrix(GridHeader.RowSel, 9)
                            .CodAmbiente = GridHeader.get_TextMatrix(GridHeader.RowSel, 29)
                        End If
                        Call .Exclui()
						
                        ' On success the deletion is audited, the consult button is clicked, the
                        ' fields are cleared and the grid layout is rebuilt.
                        If .Retorno = 0 Then
                            oAudit.CR_Registra("S-2240 Condições Ambientais de Trabalho - Fatores de Risco" & "/Exclui" & "/Data-Hora " & .DataGeracao & "-" & .HoraGeracao & " /Empresa " & .CodEmpresa & " /Filial " & .NroFilial & " /CPF: " & .cpfTrab)
                            Call CRTBAR1.CR_ClicaBotao(crBotConsulta)
                            sLimpaCampos()
                            sMontaGridCAFatRisco()
                        End If
                    End With
                    ' This follow-up runs whether or not Exclui returned zero. A generation delete
                    ' reloads lstLista, clears iExclGeracao and rebuilds the grid, while a row
                    ' delete reruns the search.
                    If iExclGeracao Then
                        Call sCarregaLista()
                        iExclGeracao = False
                        sMontaGridCAFatRisco()
                    Else
                        Call CmdBusca_Click()
                    End If
                ElseIf mTipoEvento = 2 Then
                    ' Mirrors the S-2240 deletion, using sMontaGridCAFRInsPerApEsp to build the
                    ' grid for this event type.
                    With oEsoCnInPeAp
                        If iExclGeracao Then
                            ' For this event type, the batch key is also read from lstLista.
                            .DataGeracao = VB.Left(lstLista.Text, 10)
                            .HoraGeracao = VB.Mid(lstLista.Text, 14, 8)
                            .CodEmpresa = HSIS.CodEmpresa
                            .NroFilial = 0
                            .chvIdentificacao = ""
                        Else
                            .DataGeracao = GridHeader.get_TextMatrix(GridHeader.RowSel, 1)
                            .HoraGeracao = GridHeader.get_TextMatrix(GridHeader.RowSel, 2)
                            .CodEmpresa = GridHeader.get_TextMatrix(GridHeader.RowSel, 3)
                            .NroFilial = GridHeader.get_TextMatrix(GridHeader.RowSel, 4)
                            .chvIdentificacao = GridHeader.get_TextMatrix(GridHeader.RowSel, 9)
                            .CodAmbiente = GridHeader.get_TextMatrix(GridHeader.RowSel, 29)
                        End If
                        Call .Exclui()

                        If .Retorno = 0 Then
                            oAudit.CR_Registra("S-2241 Insalubridade, Periculosidade e Aposentadoria Especial" & "/Exclui" & "/Data-Hora " & .DataGeracao & "-" & .HoraGeracao & " /Empresa " & .CodEmpresa & " /Filial " & .NroFilial & " /CPF: " & .cpfTrab)
                            Call CRTBAR1.CR_ClicaBotao(crBotConsulta)
                            sLimpaCampos()
                            sMontaGridCAFRInsPerApEsp()
                        End If
                    End With
                    If iExclGeracao Then
                        Call sCarregaLista()
                        iExclGeracao = False
                        sMontaGridCAFRInsPerApEsp()
                    Else
                        Call CmdBusca_Click()
                    End If
                End If
            Case Else
                
        End Select
L6:
        Me.MousePointer = VBRUN.MousePointerConstants.vbDefault
        Exit Sub
L7: 
        X = oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Operação", 0)
        Resume L6
    End Sub
	
    ''' <summary>
    ''' Runs when the form opens. Every data object gets the session connection and database class
    ''' from HSIS, and then the lookup tables, worker selector, tabs and default date filters are
    ''' set up.
    ''' </summary>
    Private Sub Form_Load() Handles MyBase.Load
        Me.Icon = CR77LibView.FMDI.Icon
        Me.Top = 0
        Me.Left = 0
        lsUsrPrivInd = P_Priv.CondAmbTra

        CRTBAR1.CR_MostraTitulo(HSIS.MostraTituloTBar)
        Call CRTBAR1.CR_SetBarra("2222200")

        With oEsoSLCRisco
            .BDConexao = HSIS.BDConexao
            .BDClasse = HSIS.BDClasse
        End With
		
        With oEsoSLCRiscoEpi
            .BDConexao = HSIS.BDConexao
            .BDClasse = HSIS.BDClasse
        End With
		
        With oSauMpRscIndiv
            .BDConexao = HSIS.BDConexao
            .BDClasse = HSIS.BDClasse
        End With
		
        With oSauMpRscEqpIndiv
            .BDConexao = HSIS.BDConexao
            .BDClasse = HSIS.BDClasse
        End With
		
        'Responsável
        With oSauCadResp
            ' oSauCadResp, oParGlo and oParFil take the same two values under the property names
            ' BD and TipoBanco; oEmp uses CR_-prefixed names and also gets the temporary
            ' directory.
            .BD = HSIS.BDConexao
            .TipoBanco = HSIS.BDClasse
        End With
		
        With oEsoCnAmTr
            .BDConexao = HSIS.BDConexao
            .BDClasse = HSIS.BDClasse
        End With
		
        With oEsoCnAmTrAtiv
            .BDConexao = HSIS.BDConexao
            .BDClasse = HSIS.BDClasse
        End With
		
        With oEsoCnAmTrRisco
            .BDConexao = HSIS.BDConexao
            .BDClasse = HSIS.BDClasse
        End With
		 
        With oEsoCnAmTrEpi
            .BDConexao = HSIS.BDConexao
            .BDClasse = HSIS.BDClasse
        End With
		 
        With oEsoCnAmTrResp
            .BDConexao = HSIS.BDConexao
            .BDClasse = HSIS.BDClasse
        End With

        With oEsoCnInPeAp
            .BDConexao = HSIS.BDConexao
            .BDClasse = HSIS.BDClasse
        End With

        With oEsoCnInPeRisco
            .BDConexao = HSIS.BDConexao
            .BDClasse = HSIS.BDClasse
        End With

        With oEsoCnApRisco
            .BDConexao = HSIS.BDConexao
            .BDClasse = HSIS.BDClasse
        End With
		
        With oParGlo
            .BD = HSIS.BDConexao
            .TipoBanco = HSIS.BDClasse
        End With
		
        With oParFil
            .BD = HSIS.BDConexao
            .TipoBanco = HSIS.BDClasse
        End With
		
        With oEmp
            .CR_BDClasse = HSIS.BDClasse
            .CR_BDConexao = HSIS.BDConexao
            .CR_TempPath = HSIS.DiretorioTemp
        End With
		
        With oFilial
            .BDConexao = HSIS.BDConexao
            .BDClasse = HSIS.BDClasse
        End With
		
        With oExclEventos
            .BDConexao = HSIS.BDConexao
            .BDClasse = HSIS.BDClasse
        End With

        ' ReDim(11) creates indices 0 to 11. Entries start at 1, so each category code sits at
        ' index code + 1 (code 10 at index 11), and index 0 keeps its default value.
        ReDim vtESTipoCategoria(11)
        vtESTipoCategoria(1).CodTipo = 0 : vtESTipoCategoria(1).DenTipo = ""
        vtESTipoCategoria(2).CodTipo = 1 : vtESTipoCategoria(2).DenTipo = "1-Empregado"
        vtESTipoCategoria(3).CodTipo = 2 : vtESTipoCategoria(3).DenTipo = "2-Avulso Portuário"
        vtESTipoCategoria(4).CodTipo = 3 : vtESTipoCategoria(4).DenTipo = "3-Avulso Não Portuário"
        vtESTipoCategoria(5).CodTipo = 4 : vtESTipoCategoria(5).DenTipo = "4-Servidor Público"
        vtESTipoCategoria(6).CodTipo = 5 : vtESTipoCategoria(6).DenTipo = "5-Cessão-Dirigente Sindical"
        vtESTipoCategoria(7).CodTipo = 6 : vtESTipoCategoria(7).DenTipo = "6-Cessão-Trabalhador Cedido"
        vtESTipoCategoria(8).CodTipo = 7 : vtESTipoCategoria(8).DenTipo = "7-Contribuinte Individual"
        vtESTipoCategoria(9).CodTipo = 8 : vtESTipoCategoria(9).DenTipo = "8-Estagiário"
        vtESTipoCategoria(10).CodTipo = 9 : vtESTipoCategoria(10).DenTipo = "9-Médico Residente"
        vtESTipoCategoria(11).CodTipo = 10 : vtESTipoCategoria(11).DenTipo = "10-Outros"

        ' ReDim(10) creates indices 0 to 10, but only 1 to 5 are filled. Code 9 sits at index 5,
        ' so the code + 1 offset holds only for codes 0 to 3, and indices 6 to 10 keep default
        ' values.
        ReDim vtESTipoVinculo(10)
        vtESTipoVinculo(1).CodTipo = 0 : vtESTipoVinculo(1).DenTipo = ""
        vtESTipoVinculo(2).CodTipo = 1 : vtESTipoVinculo(2).DenTipo = "1-Vínculo Normal de Empregado"
        vtESTipoVinculo(3).CodTipo = 2 : vtESTipoVinculo(3).DenTipo = "2-Sem Vínculo COM Inf. Início e Fim de Atividade"
        vtESTipoVinculo(4).CodTipo = 3 : vtESTipoVinculo(4).DenTipo = "3-Sem Vínculo SEM Inf. Início e Fim de Atividade"
        vtESTipoVinculo(5).CodTipo = 9 : vtESTipoVinculo(5).DenTipo = "9-Outros"

        ' The selector settings are placed on MATRIC before CR_fStartMATRIC is called with
        ' CRMATR1.
        With MATRIC
            .Cadastro = crTipCadFun
            .Pessoa = crTipPesFis
            .Situacao = crUltSitNone
            .PermiteSelecao = True
            .TituloQuadro = "Seleção Individual"
        End With
        Call CR_fStartMATRIC(CRMATR1)

        'Se existir um Tabs, os demais tb existem
        SSTab2.Tab = 0
        ' All four tabs are made visible just before the checks, so all three checks pass. Data is
        ' loaded for tabs 0, 1 and 2; tab 3 gets no sCarregaDados call here.
        SSTab2.set_TabVisible(0, True)
        SSTab2.set_TabVisible(1, True)
        SSTab2.set_TabVisible(2, True)
        SSTab2.set_TabVisible(3, True)
        If SSTab2.get_TabVisible(0) Then Call sCarregaDados(0)
        If SSTab2.get_TabVisible(1) Then Call sCarregaDados(1)
        If SSTab2.get_TabVisible(2) Then Call sCarregaDados(2)

        ' Fields start locked with their maximum lengths set; only EDITA or a grid double-click
        ' unlocks them.
        Call sBloqueiaCampos(True)
        Call sDefineTamCampo()

        ' Competence is the four-digit year followed by the month padded to two digits, six
        ' characters in all; month 3, for example, adds 03 after the year.
        txeCompet.Text = CStr(Year(Today)) & Format6(Month(Today), "0#", 0, 0)
        ' Both date filters start on the first day of the current month; the final date is then
        ' moved to the last day of that month.
        txeDataInicial.Text = Format6("01" & "/" & Format6(Month(Today), "0#", 0, 0) & "/" & Year(Today), "dd/mm/yyyy", 0, 0)
        txeDataFinal.Text = Format6("01" & "/" & Format6(Month(Today), "0#", 0, 0) & "/" & Year(Today), "dd/mm/yyyy", 0, 0)

        ' Adding one month and then subtracting one day gives the month's last day: in a 30-day
        ' month, the 1st becomes the 1st of the next month and then the 30th. FormattedText is
        ' read between the steps, so each step starts from the updated date.
        txeDataFinal.Text = DateAdd6("m", 1, txeDataFinal.FormattedText)
        txeDataFinal.Text = DateAdd6("d", -1, txeDataFinal.FormattedText)
        opTipoEvento(0).Value = True


    End Sub
	
    Private Sub Form_Unload(ByRef Cancel As Short) Handles Me.Unload
        ' Errors are ignored while midEvento is cleared on unload.
        On Error Resume Next
        midEvento = ""
    End Sub
	
    ''' <summary>
    ''' Loads the clicked header row into the edit fields and, in exclusion-marking mode, toggles
    ''' that row's mark.
    ''' </summary>
    Private Sub GridHeader_Click() Handles GridHeader.Click
        On Error GoTo L1

        Dim qIdEvExcl As String = ""

        ' All detail buttons are disabled first, so only the ones for the current event type come
        ' back on after a successful load.
        cmdAtividades.Enabled = False
        cmdFatRisco.Enabled = False
        cmdRespRegAmb.Enabled = False
        cmdFatRiscoInsPer.Enabled = False
        cmdFatRiscoAposEsp.Enabled = False

        With GridHeader
            .Col = 1
            ' A row whose column 1 is blank holds no record: the consult button is clicked,
            ' exclusion is disabled and nothing loads.
            If Trim(.Text) = "" Then
                Call CRTBAR1.CR_ClicaBotao(crBotConsulta)
                cmdExcluiEvento.Enabled = False
                Exit Sub
            End If
        End With

        '**** Marca evento para exclusão
        If idEvExcl And cmdExcluiEvento.Enabled Then
            ' Marking runs only when idEvExcl is set and the exclusion button is already enabled.
            ' The event id is read from column 37 for S-2240 or 43 for S-2241, and the receipt
            ' flag from column 18 or 20.
            With GridHeader
                .Col = 1
                If .Text = "" Then
                    Exit Sub
                End If
                If mTipoEvento = 1 Then
                    .Col = 37
                    qIdEvExcl = .Text
                    .Col = 18
                Else
                    .Col = 43
                    qIdEvExcl = .Text
                    .Col = 20
                End If
                ' A row is rejected if the flag is not exactly "S" or the id is empty, and its
                ' mark in column 0 is cleared. Otherwise the mark toggles, with picture handles
                ' compared to tell whether picOk is already shown.
                If .Text <> "S" Or qIdEvExcl = "" Then
                    Call MsgBox6("Somente registros com Recibo de Retorno do ambiente do eSocial podem ser selecionados!", MsgBoxStyle.Critical, "Crítica")
                    .Col = 0
                    .CellPicture = LoadPicture6(Nothing, Nothing, Nothing, Nothing, Nothing)
                Else
                    .Col = 0
                    If GetPictureHandle6(.CellPicture) = GetPictureHandle6(picOk.Picture) Then
                        .CellPicture = LoadPicture6(Nothing, Nothing, Nothing, Nothing, Nothing)
                    Else
                        .CellPicture = picOk.Picture
                    End If
                End If
            End With
        End If
        ' From here on the exclusion button stays enabled, even if the load below fails.
        cmdExcluiEvento.Enabled = True
        If mTipoEvento = 1 Then
            ' TotalSet is cleared before MontaSet loads the record from the same six-column key. A
            ' nonzero Retorno exits with the detail buttons still disabled.
            With oEsoCnAmTr
                .DataGeracao = GridHeader.get_TextMatrix(GridHeader.RowSel, 1)
                .HoraGeracao = GridHeader.get_TextMatrix(GridHeader.RowSel, 2)
                .CodEmpresa = GridHeader.get_TextMatrix(GridHeader.RowSel, 3)
                .NroFilial = GridHeader.get_TextMatrix(GridHeader.RowSel, 4)
                .chvIdentificacao = GridHeader.get_TextMatrix(GridHeader.RowSel, 9)
                .CodAmbiente = GridHeader.get_TextMatrix(GridHeader.RowSel, 29)
                .TotalSet = False
                Call .MontaSet()
                If .Retorno <> 0 Then
                    Exit Sub
                End If
                ' Fills the four editable fields from the loaded record; indRetificacao goes
                ' through CStr.
                txCampo(0).Text = .IndExportacao
                txCampo(1).Text = .Exportado
                txCampo(8).Text = CStr(.indRetificacao)
                txCampo(9).Text = .nrRecibo

                CRTBAR1.CR_SetBarra("2122200")

                cmdAtividades.Enabled = True
                cmdFatRisco.Enabled = True
                cmdRespRegAmb.Enabled = True

            End With
        ElseIf mTipoEvento = 2 Then
            ' S-2241 enables its two risk-factor buttons instead of the three that S-2240 uses.
            With oEsoCnInPeAp
                .DataGeracao = GridHeader.get_TextMatrix(GridHeader.RowSel, 1)
                .HoraGeracao = GridHeader.get_TextMatrix(GridHeader.RowSel, 2)
                .CodEmpresa = GridHeader.get_TextMatrix(GridHeader.RowSel, 3)
                .NroFilial = GridHeader.get_TextMatrix(GridHeader.RowSel, 4)
                .chvIdentificacao = GridHeader.get_TextMatrix(GridHeader.RowSel, 9)
                .CodAmbiente = GridHeader.get_TextMatrix(GridHeader.RowSel, 29)
                .TotalSet = False
                Call .MontaSet()
                If .Retorno <> 0 Then
                    Exit Sub
                End If
                txCampo(0).Text = .IndExportacao
                txCampo(1).Text = .Exportado
                txCampo(8).Text = CStr(.indRetificacao)
                txCampo(9).Text = .nrRecibo

                CRTBAR1.CR_SetBarra("2122200")

                cmdFatRiscoInsPer.Enabled = True
                cmdFatRiscoAposEsp.Enabled = True
            End With
        End If
L0: 
        Me.MousePointer = VBRUN.MousePointerConstants.vbDefault

        Exit Sub
L1: 
        ' The error is shown with the method name, and execution resumes at L0 to reset the
        ' pointer.
        X = oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "GridHeader_Click", 0)
        Resume L0
        Resume
    End Sub
	
    ''' <summary>
    ''' Opens the communication summary for the row's event id, taken from column 20 for either
    ''' event type, then unlocks the fields for editing as EDITA does.
    ''' </summary>
    Private Sub GridHeader_DblClick() Handles GridHeader.DoubleClick
        With GridHeader
            .Col = 1
            If Trim(.Text) = "" Then
                Call CRTBAR1.CR_ClicaBotao(crBotConsulta)
                Exit Sub
            End If
            .Col = 20
            f77ESOPainelComunicacaoResumo.CR_IdEvento = Trim(.Text)
            .Col = 0
            ' Show is called with style 0 and no owner.
            f77ESOPainelComunicacaoResumo.Show(0, Nothing)
        End With

        Call sBloqueiaCampos(False)
        Call CRTBAR1.CR_SetBarra("2211100")

        iExclGeracao = False
    End Sub
	

    ''' <summary>
    ''' Clears the fields and disables export. If the list has entries, it runs the search and sets
    ''' iExclGeracao, so the next EXCLUI deletes the whole generation.
    ''' </summary>
    Private Sub lstLista_Click() Handles lstLista.Click
        Call sLimpaCampos()
        cmdExportacao.Enabled = False

        If lstLista.ListCount > 0 Then
            Call CmdBusca_Click()

            Call CRTBAR1.CR_SetBarra("2212200")
            iExclGeracao = True

        End If
    End Sub
	
    ''' <summary>
    ''' Locks or unlocks the four editable fields according to pTipo; On Error Resume Next lets the
    ''' remaining lines run if one of them fails.
    ''' </summary>
    Private Sub sBloqueiaCampos(ByRef pTipo As Boolean)
        On Error Resume Next

        txCampo(0).Locked = pTipo
        txCampo(1).Locked = pTipo
        txCampo(8).Locked = pTipo
        txCampo(9).Locked = pTipo
    End Sub
	
    ''' <summary>
    ''' The lengths match what SALVA copies: one character each for the export indicator, the
    ''' exported flag and the rectification indicator, and up to 40 for the receipt number.
    ''' </summary>
    Sub sDefineTamCampo()
        txCampo(0).MaxLength = 1
        txCampo(1).MaxLength = 1
        txCampo(8).MaxLength = 1
        txCampo(9).MaxLength = 40
    End Sub
	
End Class
