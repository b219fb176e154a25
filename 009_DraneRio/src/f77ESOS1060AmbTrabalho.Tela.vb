' Runs a maintenance screen for S1060 workplace-environment event records. It shows a grid of
' records, a list of generations filtered by competence, and indexed text fields for the selected
' record. Form_Load points every business object at the shared database settings and lays out the
' grid. Clicking a grid row loads a record through oEsoS1060 into txCampo and txeCampo, and the
' toolbar handler writes those fields back in one of three ways: updating the rows, generating a
' new event when the operation code changed, or deleting one record or a whole generation. The
' iExclGeracao flag decides which delete runs; clicking the list sets it, and editing,
' double-clicking a row or finishing a generation delete clears it.
Option Strict Off
Option Explicit On
Imports VB = Microsoft.VisualBasic
Partial Friend Class f77ESOS1060AmbTrabalho
    Inherits VBLibrary.VB6Form

    ''' <summary>
    ''' Chooses the save mode. Index 1 hands the save to fSalvaColetivoEventosTabela using the
    ''' generation date and time. sLimpaCampos resets the choice to index 0, the per-record path.
    ''' </summary>
    Public optAlteracao As VBLibrary.VB6ControlArray(Of VBLibrary.VB6OptionButton)
    ''' <summary>
    ''' Indexed record fields: 0 and 1 hold generation date and time, 2 the company, 3 the branch
    ''' number, 4 the branch name, 5 the operation, 6 to 8 the export flags and event, 14 the return
    ''' receipt, and 17 to 20 the inscription and environment details.
    ''' </summary>
    Public txCampo As VBLibrary.VB6ControlArray(Of VBLibrary.VB6TextBox)
    ''' <summary>
    ''' Masked fields 0 to 3 hold validity start and end and new validity start and end; the save
    ''' paths write their FormattedText.
    ''' </summary>
    Public txeCampo As VBLibrary.VB6ControlArray(Of VBLibrary.VB6MaskEdBox)
    ''' <summary>
    ''' Dispatches toolbar buttons by key. Paths that reach Rotina_Sucesso restore the default mouse
    ''' pointer, and any runtime error is shown and resumed there too.
    ''' </summary>
    Private Sub CRTBAR1_Clicado(ByVal Button As VBLibrary.VB6Button) Handles CRTBAR1.Clicado
        On Error GoTo Trata_Erro
        Dim sMsgInc As String
        Dim iCont As Short
        Dim dtData As Date
        Dim sHora As String
        Dim sCompl2 As String
        ' Current date and time are taken again just before a new event is generated, so the
        ' confirmation text and the saved rows share that one timestamp.
        dtData = VBLibrary.VB6Methods.Format6(Today, "dd/mm/yyyy")
        sHora = VBLibrary.VB6Methods.Format6(TimeOfDay, "hh:mm:ss")
        Select Case Button.Key
            Case "SAI"
                Me.Close()
                Exit Sub
            Case "EDITA"
                ' Clears iExclGeracao so that a delete after editing targets only the selected
                ' record, not a whole generation.
                Call sBloqueiaCampos(False)
                CRTBAR1.CR_SetBarra("2211100")
                iExclGeracao = False
            Case "CANCELA"
                Call sLimpaCampos()
                Call sBloqueiaCampos(True)
                CRTBAR1.CR_SetBarra("2222200")
            Case "SALVA"
                ' Saving needs the alteration privilege for the index set in Form_Load; without it
                ' the click stops here.
                If Not CR_f76ChecaUsrPriv(lsUsrPrivInd, CRSegMgr80.crEnumPrivilegios.crPrivAlteracao, 0) Then
                    Exit Sub
                End If
                ' Collective mode passes the generation date and time to
                ' fSalvaColetivoEventosTabela and skips all per-record logic below.
                If optAlteracao(1).Value Then
                    Call fSalvaColetivoEventosTabela(VBLibrary.VB6SpecialMethods.ByVal6(Of String)(txCampo(0).Text), VBLibrary.VB6SpecialMethods.ByVal6(Of String)(txCampo(1).Text))
                    GoTo Rotina_Sucesso
                End If
                ' A typed operation code that differs from the one held in oEsoS1060 means a new
                ' event is generated instead of the rows being updated. For example, a row loaded
                ' with one code whose field is then changed to another takes this branch.
                If oEsoS1060.Operacao <> txCampo(5).Text Then
                    dtData = VBLibrary.VB6Methods.Format6(Today, "dd/mm/yyyy")
                    sHora = VBLibrary.VB6Methods.Format6(TimeOfDay, "hh:mm:ss")
                    sMsgInc = " Você confirma a geração de um evento novo para a operação indicada (" & txCampo(5).Text & ") - Data: " & VBLibrary.VB6Methods.Format6(dtData, "dd/mm/yyyy") & "  Hora: " & VBLibrary.VB6Methods.Format6(sHora, "hh:mm:ss")
                    ' The default button is No, so pressing Enter declines, and declining skips
                    ' every write.
                    If VBLibrary.VB6Methods.MsgBox6(sMsgInc, MsgBoxStyle.DefaultButton2 + MsgBoxStyle.Question + MsgBoxStyle.YesNo, "Evento (" & txCampo(5).Text & ")") = MsgBoxResult.Yes Then
                        With oEsoS1060
                            .TotalSet = False
                            ' MontaSet with TotalSet False opens the rows matching the key left by
                            ' the last grid click. The loop walks them with LeProximo until
                            ' Retorno becomes nonzero.
                            Call .MontaSet()
                            iCont = 0
                            Do While .Retorno = 0
                                .DataGeracao = dtData
                                .HoraGeracao = sHora
                                .CodEmpresa = txCampo(2).Text
                                ' CShort raises an error on empty or non-numeric branch text,
                                ' which ends the save through Trata_Erro.
                                .NroFilial = CShort(txCampo(3).Text)
                                ' Column 18 of the selected grid row supplies the environment
                                ' code, so that row must still be selected when saving.
                                .CodAmbiente = GridHeader.get_TextMatrix(GridHeader.RowSel, 18)
                                .IdentAmbiente = "0"

                                .Operacao = txCampo(5).Text
                                .IndExportacao = txCampo(6).Text
                                .Exportado = txCampo(7).Text
                                .Evento = txCampo(8).Text
                                .dtIniValidade = txeCampo(0).FormattedText
                                .dtFimValidade = txeCampo(1).FormattedText
                                .dtIniNovaValidadeAlt = txeCampo(2).FormattedText
                                .dtFimNovaValidadeAlt = txeCampo(3).FormattedText

                                iCont = iCont + 1

                                ' The new row carries no return receipt.
                                .nroRecibo = ""
                                ' Salva(1) runs only when BuscaChave finds no record for the new
                                ' key. The event id is requested from oModObj only on the first
                                ' pass of the loop.
                                If Not .BuscaChave() Then
                                    If iCont = 1 Then
                                        .idEvento = oModObj.CR_f77GetIdEvento(CShort(Val(sTipoEmpresa)), .nrInscricao, VBLibrary.VB6SpecialMethods.ByVal6(Of String)(.Evento))
                                    End If
                                    .Salva(1)
                                End If
                                .LeProximo()
                            Loop

                            'grava log de auditoria
                            oAudit.CR_Registra("S1060 Ambientes de Trabalho" & "/" & "Evento Exclusão" & "/" & "Data-Hora " & .DataGeracao & "-" & .HoraGeracao & " /" & "Empresa " & .CodEmpresa & " /" & "Filial " & .NroFilial & " /" & "Ambiente " & .CodAmbiente)

                            'atualiza dados das abas
                            Call CmdBusca_Click()
                            ' Pressing Limpa after the refresh clears the form.
                            CRTBAR1.CR_ClicaBotao(CRToolBar80.crEnumTBBotoes.crLimpa)

                        End With
                        ' Reloads the generation list after the new event rows are written.
                        Call sCarregaLista()
                        GoTo Rotina_Sucesso
                    Else
                        GoTo Rotina_Sucesso
                    End If

                End If

                ' Same-operation path: rows are rewritten in place, keeping the generation date
                ' and time from fields 0 and 1 rather than the current time.
                With oEsoS1060
                    .TotalSet = False
                    Call .MontaSet()
                    iCont = 0
                    Do While .Retorno = 0
                        .DataGeracao = txCampo(0).Text
                        .HoraGeracao = txCampo(1).Text
                        .CodEmpresa = txCampo(2).Text
                        .NroFilial = CShort(txCampo(3).Text)
                        .CodAmbiente = GridHeader.get_TextMatrix(GridHeader.RowSel, 18)
                        .IdentAmbiente = "0"

                        .Operacao = txCampo(5).Text
                        .IndExportacao = txCampo(6).Text
                        .Exportado = txCampo(7).Text
                        .Evento = txCampo(8).Text
                        .dtIniValidade = txeCampo(0).FormattedText
                        .dtFimValidade = txeCampo(1).FormattedText
                        .dtIniNovaValidadeAlt = txeCampo(2).FormattedText
                        .dtFimNovaValidadeAlt = txeCampo(3).FormattedText
                        ' The stored receipt is compared with the typed one before being
                        ' overwritten, so the audit entry can note the change. For example, a
                        ' stored empty receipt and a typed value append " *Recibo Retorno
                        ' Informado: " plus that value.
                        If .nroRecibo <> txCampo(14).Text Then
                            sCompl2 = " *Recibo Retorno Informado: " & txCampo(14).Text
                        Else
                            sCompl2 = ""
                        End If
                        .nroRecibo = txCampo(14).Text

                        ' BuscaChave's result is not checked; Salva(2) follows on every row.
                        Call .BuscaChave()
                        Call .Salva(2)

                        .LeProximo()

                    Loop

                    'grava log de auditoria
                    oAudit.CR_Registra("S1060 Ambientes de Trabalho" & "/" & "Edita" & "/" & "Data-Hora " & .DataGeracao & "-" & .HoraGeracao & " /" & "Empresa " & .CodEmpresa & " /" & "Filial " & .NroFilial & " /" & "Ambiente " & .CodAmbiente & sCompl2)

                    'atualiza dados das abas
                    Call CmdBusca_Click()
                    CRTBAR1.CR_ClicaBotao(CRToolBar80.crEnumTBBotoes.crLimpa)

                End With

                GoTo Rotina_Sucesso
            ' Deletes either one record or a whole generation, depending on iExclGeracao.
            Case "EXCLUI"
                If Not CR_f76ChecaUsrPriv(lsUsrPrivInd, CRSegMgr80.crEnumPrivilegios.crPrivExclusao, 0) Then
                    Exit Sub
                End If
                'exclui toda a geração caso esteja no Lista
                If iExclGeracao Then
                    ' The list entry is sliced by position: characters 1 to 10 give the date and
                    ' 14 to 21 the time. An entry shaped like dd/mm/yyyy, then three separator
                    ' characters, then hh:mm:ss splits cleanly.
                    sMsgInc = " Você confirma a exclusão de toda geração Data: " & VB.Left(Me.lstLista.Text, 10) & "  Hora: " & Mid(Me.lstLista.Text, 14, 8)
                    If VBLibrary.VB6Methods.MsgBox6(sMsgInc, MsgBoxStyle.DefaultButton2 + MsgBoxStyle.Question + MsgBoxStyle.YesNo, "Exclusão") <> MsgBoxResult.Yes Then
                        GoTo Rotina_Sucesso
                    End If
                Else
                    ' A single-record delete uses the standard confirmation from oErr; any answer
                    ' but Yes cancels.
                    If oErr.CR_Msg(12, 292, "Exclusão") <> vbYes Then
                        GoTo Rotina_Sucesso
                    End If
                End If
                Me.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbHourglass
                With oEsoS1060
                    If iExclGeracao Then
                        ' The generation key uses the session company and branch 0 and sets no
                        ' environment code here, unlike the single-record key below.
                        .DataGeracao = VB.Left(Me.lstLista.Text, 10)
                        .HoraGeracao = Mid(Me.lstLista.Text, 14, 8)
                        .CodEmpresa = HSIS.CodEmpresa
                        .NroFilial = 0
                        .IdentAmbiente = "0"
                    Else
                        .DataGeracao = txCampo(0).Text
                        .HoraGeracao = txCampo(1).Text
                        .CodEmpresa = txCampo(2).Text
                        .NroFilial = CShort(txCampo(3).Text)
                        .IdentAmbiente = "0"
                        .CodAmbiente = GridHeader.get_TextMatrix(GridHeader.RowSel, 18)
                    End If
                    ' Exclui reports success through Retorno. When Retorno is nonzero, the audit,
                    ' clearing and grid rebuild are skipped, but the refresh after this block
                    ' still runs.
                    Call .Exclui()
                    If .Retorno = 0 Then
                        oAudit.CR_Registra("S1060 Ambientes de Trabalho" & "/" & "Exclui" & "/" & "Data-Hora " & .DataGeracao & "-" & .HoraGeracao & " /" & "Empresa " & .CodEmpresa & " /" & "Filial " & .NroFilial)
                        CRTBAR1.CR_ClicaBotao(CRToolBar80.crEnumTBBotoes.crLimpa)

                        Call sLimpaCampos()
                        Call sMontaGrid()

                    End If
                End With
                ' After a generation delete, the list is reloaded and the flag cleared, so the
                ' next delete again targets a single record.
                If iExclGeracao Then
                    Call sCarregaLista()
                    iExclGeracao = False
                    Call sMontaGrid()
                Else
                    Call CmdBusca_Click()
                End If

        End Select
Rotina_Sucesso:
        Me.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault
        Exit Sub
Trata_Erro:
        ' Shows the error, then resumes at Rotina_Sucesso so the mouse pointer is restored.
        X = oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Operação", 0)
        Resume Rotina_Sucesso
        Resume
    End Sub
    ''' <summary>
    ''' Prepares the form: privilege index, toolbar, database wiring, grid layout, lookup table,
    ''' locked fields and a default date range.
    ''' </summary>
    Private Sub Form_Load() Handles MyBase.Load
        Me.Icon = CR77LibView.FMDI.Icon
        Me.Top = 45
        Me.Left = 45
        ' Both the save and delete privilege checks use the index set here.
        lsUsrPrivInd = P_Priv.AmbTrab
        CRTBAR1.CR_MostraTitulo(HSIS.MostraTituloTBar)

        CRTBAR1.CR_SetBarra("2222200")

        With oEsoS1060
            ' Each business object gets the shared connection and database class before any query
            ' runs. oSauMpRsc, oParFil and oGRPS take them as BD and TipoBanco, and oEmp also gets
            ' the temp directory.
            .BDConexao = HSIS.BDConexao
            .BDClasse = HSIS.BDClasse
        End With

        With oEsoSLCRisco
            .BDConexao = HSIS.BDConexao
            .BDClasse = HSIS.BDClasse
        End With

        With oSauMpRsc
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

        oParFil.BD = HSIS.BDConexao
        oParFil.TipoBanco = HSIS.BDClasse

        oGRPS.BD = HSIS.BDConexao
        oGRPS.TipoBanco = HSIS.BDClasse

        ' Row count comes from the grid height at 230 units per row; a 4600-unit grid gets 20
        ' rows.
        GridHeader.Rows = CInt(GridHeader.Height / 230) 'Linhas
        ' The grid has 34 columns. Widths of 0 hide columns 9, 25, 32 and 33 while code can still
        ' read their text.
        GridHeader.Cols = 34 'Colunas
        GridHeader.set_ColWidth(0, 1000)
        GridHeader.set_ColWidth(1, 1000)
        GridHeader.set_ColWidth(2, 1000)
        GridHeader.set_ColWidth(3, 1000)
        GridHeader.set_ColWidth(4, 2500)
        GridHeader.set_ColWidth(5, 900)
        GridHeader.set_ColWidth(6, 900)
        GridHeader.set_ColWidth(7, 900)
        GridHeader.set_ColWidth(8, 900)
        GridHeader.set_ColWidth(9, 0)
        GridHeader.set_ColWidth(10, 3400)
        GridHeader.set_ColWidth(11, 1500)
        GridHeader.set_ColWidth(12, 1500)
        GridHeader.set_ColWidth(13, 1200)
        GridHeader.set_ColWidth(14, 1100)
        GridHeader.set_ColWidth(15, 1800)
        GridHeader.set_ColWidth(16, 1200)
        GridHeader.set_ColWidth(17, 1200)
        GridHeader.set_ColWidth(18, 3000)
        GridHeader.set_ColWidth(19, 1400)
        GridHeader.set_ColWidth(20, 1800)
        GridHeader.set_ColWidth(21, 1300)
        GridHeader.set_ColWidth(22, 2000)
        GridHeader.set_ColWidth(23, 900)
        GridHeader.set_ColWidth(24, 2500)
        GridHeader.set_ColWidth(25, 0)
        GridHeader.set_ColWidth(26, 1100)
        GridHeader.set_ColWidth(27, 900)
        GridHeader.set_ColWidth(28, 2500)
        GridHeader.set_ColWidth(29, 1800)
        GridHeader.set_ColWidth(30, 1800)
        GridHeader.set_ColWidth(31, 4000)
        GridHeader.set_ColWidth(32, 0)
        GridHeader.set_ColWidth(33, 0)

        'define alinhamento das colunas
        GridHeader.set_FixedAlignment(0, 4)
        GridHeader.set_FixedAlignment(1, 4)
        GridHeader.set_FixedAlignment(2, 4)
        GridHeader.set_FixedAlignment(3, 4)
        GridHeader.set_FixedAlignment(4, 4)
        GridHeader.set_FixedAlignment(5, 4)
        GridHeader.set_FixedAlignment(6, 4)
        GridHeader.set_FixedAlignment(7, 4)
        GridHeader.set_FixedAlignment(8, 4)
        GridHeader.set_FixedAlignment(9, 4)
        GridHeader.set_FixedAlignment(10, 4)
        GridHeader.set_FixedAlignment(11, 4)
        GridHeader.set_FixedAlignment(12, 4)
        GridHeader.set_FixedAlignment(13, 4)
        GridHeader.set_FixedAlignment(14, 4)
        GridHeader.set_FixedAlignment(15, 4)
        GridHeader.set_FixedAlignment(16, 4)
        GridHeader.set_FixedAlignment(17, 4)
        GridHeader.set_FixedAlignment(18, 4)
        GridHeader.set_FixedAlignment(19, 4)
        GridHeader.set_FixedAlignment(20, 4)
        GridHeader.set_FixedAlignment(21, 4)
        GridHeader.set_FixedAlignment(22, 4)
        GridHeader.set_FixedAlignment(23, 4)
        GridHeader.set_FixedAlignment(24, 4)
        GridHeader.set_FixedAlignment(25, 4)
        GridHeader.set_FixedAlignment(26, 4)
        GridHeader.set_FixedAlignment(27, 4)
        GridHeader.set_FixedAlignment(28, 4)
        GridHeader.set_FixedAlignment(29, 4)
        GridHeader.set_FixedAlignment(30, 4)
        GridHeader.set_FixedAlignment(31, 4)
        GridHeader.set_FixedAlignment(32, 4)
        GridHeader.set_FixedAlignment(33, 4)


        ' Inscription-type lookup table: indexes 1 to 4 are filled, and GridHeader_Click scans
        ' indexes 1 to 10 for a matching code.
        ReDim vtESTipoInscricao(10)

        vtESTipoInscricao(1).CodTipo = 1
        vtESTipoInscricao(1).DenTipo = "1-CNPJ"
        vtESTipoInscricao(2).CodTipo = 2
        vtESTipoInscricao(2).DenTipo = "2-CPF"
        vtESTipoInscricao(3).CodTipo = 3
        vtESTipoInscricao(3).DenTipo = "3-CAEPF"
        vtESTipoInscricao(4).CodTipo = 4
        vtESTipoInscricao(4).DenTipo = "4-CNO"

        ' The grid is built before the fields are locked and sized.
        Call sMontaGrid()

        Call sBloqueiaCampos(True)
        Call sDefineTamCampo()

        'Competência do mês corrente por padrão
        txeCompet.Text = VB.Year(VB.Today) & VBLibrary.VB6Methods.Format6(VB.Month(VB.Today), "0#")

        ' The date range defaults to the current month: the start is day 01, and the end is day 01
        ' plus one month minus one day. For example, in March 01/03 becomes 01/04 and then 31/03.
        txeDataInicial.Text = VBLibrary.VB6Methods.Format6(CStr("01/" & VBLibrary.VB6Methods.Format6(VB.Month(VB.Today), "0#") & "/" & VB.Year(VB.Today)), "dd/mm/yyyy")
        txeDataFinal.Text = VBLibrary.VB6Methods.Format6(CStr("01/" & VBLibrary.VB6Methods.Format6(VB.Month(VB.Today), "0#") & "/" & VB.Year(VB.Today)), "dd/mm/yyyy")
        txeDataFinal.Text = VBLibrary.VB6VariantMethods.DateAdd6("m", 1, txeDataFinal.FormattedText)
        txeDataFinal.Text = VBLibrary.VB6VariantMethods.DateAdd6("d", -1, txeDataFinal.FormattedText)

    End Sub

    ''' <summary>
    ''' Loads the selected row's record: the key comes from grid columns 0 to 3 and 18 and the
    ''' operation from column 5, then MontaSet fetches the remaining values into oEsoS1060.
    ''' </summary>
    Private Sub GridHeader_Click() Handles GridHeader.Click
        On Error GoTo Trata_Erro
        Dim iCont As Short
        Dim sTexto As String = ""

        ' An empty first column marks a blank grid row, so the form is cleared instead.
        If GridHeader.get_TextMatrix(GridHeader.RowSel, 0) = "" Then
            GridHeader.Col = 0
            CRTBAR1.CR_ClicaBotao(CRToolBar80.crEnumTBBotoes.crLimpa)
            Exit Sub
        End If

        With oEsoS1060
            .DataGeracao = GridHeader.get_TextMatrix(GridHeader.RowSel, 0)
            .HoraGeracao = GridHeader.get_TextMatrix(GridHeader.RowSel, 1)
            .CodEmpresa = GridHeader.get_TextMatrix(GridHeader.RowSel, 2)
            .NroFilial = CShort(GridHeader.get_TextMatrix(GridHeader.RowSel, 3))
            .CodAmbiente = GridHeader.get_TextMatrix(GridHeader.RowSel, 18)
            .IdentAmbiente = "0"

            .Operacao = GridHeader.get_TextMatrix(GridHeader.RowSel, 5)
            .TotalSet = False
            Call .MontaSet()
            ' If no record is found, the fields keep their previous contents.
            If .Retorno <> 0 Then
                Exit Sub
            End If

            txCampo(0).Text = .DataGeracao
            txCampo(1).Text = .HoraGeracao
            txCampo(2).Text = .CodEmpresa
            txCampo(3).Text = CStr(.NroFilial)
            txCampo(4).Text = oModObj.CR_f77GetNomeFilial(.CodEmpresa, .NroFilial)
            txCampo(5).Text = .Operacao
            txCampo(6).Text = .IndExportacao
            txCampo(7).Text = .Exportado
            txCampo(8).Text = .Evento
            txeCampo(0).Text = .dtIniValidade
            txeCampo(1).Text = .dtFimValidade

            sTexto = ""

            ' Maps the inscription type code to its label; a code of 3 gives "3-CAEPF", and a code
            ' with no filled entry gives no label.
            For iCont = 1 To 10
                If .tpInscAmbiente = vtESTipoInscricao(iCont).CodTipo Then
                    sTexto = vtESTipoInscricao(iCont).DenTipo
                    Exit For
                End If
            Next

            txCampo(17).Text = .tpInscAmbiente
            txCampo(18).Text = sTexto
            txCampo(19).Text = .nrInscAmbiente
            txCampo(20).Text = .CodAmbiente & "-" & .DescrAmbiente
            txeCampo(2).Text = .dtIniNovaValidadeAlt
            txeCampo(3).Text = .dtFimNovaValidadeAlt

            txCampo(14).Text = .nroRecibo

            ' Sets the toolbar state for a loaded record, which differs from the state set by
            ' EDITA.
            CRTBAR1.CR_SetBarra("2122200")
        End With

Rotina_Sucesso:
        Me.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault
        Exit Sub
Trata_Erro:
        X = oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "GridHeader_Click", 0)
        Resume Rotina_Sucesso
        Resume

    End Sub

    ''' <summary>
    ''' Opens the communication summary panel for the event id in column 10, then puts the form in
    ''' edit mode as EDITA does.
    ''' </summary>
    Private Sub GridHeader_DblClick() Handles GridHeader.DblClick
        With GridHeader
            .Col = 0
            If Trim(.Text) = "" Then
                CRTBAR1.CR_ClicaBotao(CRToolBar80.crEnumTBBotoes.crLimpa)
                Exit Sub
            End If
            .Col = 10
            f77ESOPainelComunicacaoResumo.CR_IdEvento = Trim(.Text)
            ' Moves the current column back to 0 after column 10 was read.
            .Col = 0
        End With
        f77ESOPainelComunicacaoResumo.Show()

        Call sBloqueiaCampos(False)
        CRTBAR1.CR_SetBarra("2211100")
        iExclGeracao = False

    End Sub
    ''' <summary>
    ''' Selecting a generation runs the search and sets iExclGeracao, so the next delete removes the
    ''' whole generation.
    ''' </summary>
    Private Sub lstLista_Click() Handles lstLista.Click
        Call sLimpaCampos()
        cmdExportacao.Enabled = False
        If lstLista.ListCount > 0 Then
            Call CmdBusca_Click()
            CRTBAR1.CR_SetBarra("2212200")
            iExclGeracao = True
        End If
    End Sub
    ''' <summary>
    ''' Every change to the competence reloads the generation list.
    ''' </summary>
    Private Sub txeCompet_Change() Handles txeCompet.Change
        Call sCarregaLista()
    End Sub
    Private Sub txeCompet_GotFocus() Handles txeCompet.GotFocus
        ' Selects all 7 characters of the mask on focus, so typing replaces the whole competence.
        txeCompet.SelStart = 0 : txeCompet.SelLength = 7
    End Sub
    ''' <summary>
    ''' With pTipo True the form is view-only; with False it allows editing. Fields 0 to 8 and 17 to
    ''' 20 are locked first, then 5 to 7 follow pTipo, so those three and the date fields are the
    ''' only ones that can be edited.
    ''' </summary>
    Private Sub sBloqueiaCampos(ByRef pTipo As Boolean)

        Dim iCont As Short
        For iCont = 0 To 8
            txCampo(iCont).Locked = True
        Next iCont

        For iCont = 17 To 20
            txCampo(iCont).Locked = True
        Next iCont
        For iCont = 0 To 3
            txeCampo(iCont).Enabled = Not pTipo
        Next iCont
        For iCont = 5 To 7
            txCampo(iCont).Locked = pTipo
        Next iCont

    End Sub
    ''' <summary>
    ''' Operation and export flags accept one character each; the receipt field accepts up to 40.
    ''' </summary>
    Public Sub sDefineTamCampo()

        txCampo(5).MaxLength = 1
        txCampo(6).MaxLength = 1
        txCampo(7).MaxLength = 1

        txCampo(14).MaxLength = 40

    End Sub

    ''' <summary>
    ''' Clears every data field and returns the save mode to option 0, the per-record path.
    ''' </summary>
    Private Sub sLimpaCampos()

        Dim iCont As Short
        txCampo(14).Text = ""
        For iCont = 0 To 8
            txCampo(iCont).Text = ""
        Next iCont

        For iCont = 17 To 20
            txCampo(iCont).Text = ""
        Next iCont
        For iCont = 0 To 3
            txeCampo(iCont).Text = ""
        Next iCont

        optAlteracao(0).Value = True

    End Sub

End Class
