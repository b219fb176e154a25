' Edits, deletes and displays saved generations of the employer-information event S-1000 on a
' VB6-style form, using oEsoS1000 as the record object shared by every handler. Clicking a row of
' lstLista loads that generation into the txcampo and txeCampo arrays, and the toolbar's SALVA and
' EXCLUI read the same arrays back by matching index. Both rely on the list text layout: date in
' characters 1-10, time in 14-21 and operation code at 26. Form_Load must run first because it
' wires every data object to the session connection from HSIS. The software-house grid and its
' save routine work on the responsible branch read from the eSocial parameters.
Imports VBLibrary
Imports VB = Microsoft.VisualBasic

Partial Class f77ESOS1000TabInfEmpregador
	Inherits VBLibrary.VB6Form

    ''' <summary>
    ''' Dispatches toolbar buttons by Key. Errors raised in any branch, including a CShort or CDbl
    ''' conversion of an empty or non-numeric field, jump to TrataErro, which shows the error and
    ''' resumes at CHAO so the mouse pointer is restored.
    ''' </summary>
    Private Sub CRTBAR1_Clicado(ByVal Button As VBLibrary.VB6Button) Handles CRTBAR1.Clicado
        On Error GoTo TrataErro

        Dim sMsg As String = ""

        Select Case Button.Key
            Case "SAI"
                Me.Close()
                Exit Sub

            Case "EDITA"
                CRTBAR1.CR_SetBarra(("2211100"))
                ' Clearing iExclGeracao makes a later EXCLUI delete only the record in the fields
                ' rather than the whole generation picked in the list.
                iExclGeracao = False

            Case "CANCELA"
                sLimpaCampos()
                CRTBAR1.CR_SetBarra(("2222200"))

            Case "SALVA"
                ' Save needs update privilege; without it nothing is read from the form.
                If Not CR_f76ChecaUsrPriv(lsUsrPrivInd, _
                   CRSegMgr80.crEnumPrivilegios.crPrivATUALIZAR, 0) Then Exit Sub
                ' Field indices here must mirror those filled in lstLista_Click, or values land in
                ' the wrong properties. Because the conversions run before BuscaChave, one bad
                ' numeric field aborts the save before anything reaches the database.
                With oEsoS1000
                    .DataGeracao = txcampo(0).Text
                    .HoraGeracao = txcampo(1).Text
                    .CodEmpresa = txcampo(2).Text
                    .NroFilial = CShort(txcampo(3).Text)
                    .Operacao = txcampo(5).Text
                    .IndExportacao = txcampo(6).Text
                    .Exportado = txcampo(7).Text
                    .Evento = txcampo(8).Text
                    .versao = txcampo(9).Text
                    .idEvento = txcampo(10).Text
                    .tpAmb = CShort(txcampo(11).Text)
                    .procEmi = CShort(txcampo(12).Text)
                    .verProc = txcampo(14).Text
                    .tpInscricao = CShort(txcampo(15).Text)
                    .nrInscricao = txcampo(16).Text
                    .nomeRazao = txcampo(17).Text
                    .classTrib = CShort(txcampo(18).Text)
                    .natJuridica = CShort(txcampo(19).Text)
                    .indRPPS = txcampo(20).Text
                    .indCooperativa = CShort(txcampo(21).Text)
                    .indConstrutora = CShort(txcampo(22).Text)
                    .indDesFolha = CShort(txcampo(23).Text)
                    .ideMinLei = txcampo(24).Text
                    .nrSiafi = txcampo(25).Text
                    .indSitPF = CShort(txcampo(26).Text)
                    .ideEFR = txcampo(27).Text
                    .indEntEd = txcampo(28).Text
                    .indEtt = txcampo(29).Text
                    .nrRegEtt = txcampo(30).Text
                    .nrCertificado = txcampo(31).Text
                    .nrProtRenovacao = txcampo(32).Text
                    .pagDou = CShort(txcampo(33).Text)

                    .nomeContato = txcampo(34).Text
                    .cpfContato = txcampo(35).Text
                    .foneFixoContato = txcampo(36).Text
                    .foneCelularContato = txcampo(37).Text
                    .cnpjEFR = txcampo(38).Text
                    .emailContato = txcampo(39).Text
                    .indOptRegEletron = CShort(txcampo(40).Text)
                    .indSituacaoEspecial = CShort(txcampo(41).Text)
                    .indAcordoIsencaoMulta = CShort(txcampo(42).Text)
                    .nroRecibo = txcampo(43).Text
                    .nmEnte = txcampo(44).Text
                    .ufEnteFed = txcampo(45).Text
                    .codMunic = txcampo(46).Text
                    .subteto = CShort(txcampo(47).Text)

                    .vrSubteto = CDbl(txcampo(48).Text)


                    .dtIniValidade = txeCampo(0).FormattedText()
                    ' An untouched year-month mask returns only its placeholders, so it is stored
                    ' as empty. Only the four validity dates get this treatment; the certificate,
                    ' protocol and DOU dates are stored as formatted.
                    If .dtIniValidade = "____-__" Then .dtIniValidade = ""
                    .dtFimValidade = txeCampo(1).FormattedText()
                    If .dtFimValidade = "____-__" Then .dtFimValidade = ""
                    .dtEmissaoCertificado = txeCampo(2).FormattedText()
                    .dtVenctoCertificado = txeCampo(3).FormattedText()
                    .dtProtRenovacao = txeCampo(4).FormattedText()
                    .dtDou = txeCampo(5).FormattedText()
                    .dtIniNovaValidadeAlt = txeCampo(6).FormattedText()
                    If .dtIniNovaValidadeAlt = "____-__" Then .dtIniNovaValidadeAlt = ""
                    .dtFimNovaValidadeAlt = txeCampo(7).FormattedText()
                    If .dtFimNovaValidadeAlt = "____-__" Then .dtFimNovaValidadeAlt = ""

                    ' lstLista_Click loads the stored receipt into both field 43 and field 49, so
                    ' a difference means the user typed a return receipt into 49. The note is
                    ' appended to the audit text, and field 49 then replaces the receipt.
                    If .nroRecibo <> txcampo(49).Text Then
                        sMsg = " *Recibo Retorno Informado: " & txcampo(49).Text
                    Else
                        sMsg = ""
                    End If
                    .nroRecibo = txcampo(49).Text

                    ' BuscaChave runs before Salva so the save targets the record matching the key
                    ' fields just copied from the form.
                    .BuscaChave()
                    .Salva(2)

                    ' With the exclusion box ticked, the edited record is already saved; this adds
                    ' a second generation meant to remove the employer. Declining either
                    ' confirmation jumps past it, but the audit below still runs for the completed
                    ' edit.
                    If chkExclui.Value = VBRUN.CheckBoxConstants.vbChecked _
                    Then
                        If VB6Methods.MsgBox6("ATENÇÃO - Após a transmissão do evento S-1000, todas as gerações serão excluidas SOMENTE no ambiente do eSocial! Confirma?", _
                            MsgBoxStyle.YesNo Or MsgBoxStyle.Question Or _
                            MsgBoxStyle.DefaultButton2, _
                            "Exclusão") <> MsgBoxResult.Yes OrElse _
                           VB6Methods.MsgBox6("As informações na base de dados do Mitadex DEVEM ser excluídas através do Pack de Serviço nº 800! Confirma a geração do Evento?", _
                            MsgBoxStyle.YesNo Or MsgBoxStyle.Question Or _
                            MsgBoxStyle.DefaultButton2, _
                            "Exclusão") <> MsgBoxResult.Yes Then
                            GoTo PulaExclusao
                        End If

                        ' The new generation gets the current date and time as its key, so it does
                        ' not overwrite the record saved just above. Operation "I", cleared export
                        ' flags and receipt, a 67-character zero ChaveAlteracao, tpAmb 2 and
                        ' classTrib "00" are fixed here; the other properties keep the values just
                        ' saved.
                        .DataGeracao = VB6Methods.Format6(Today, "dd/mm/yyyy")
                        .HoraGeracao = VB6Methods.Format6(TimeOfDay, "hh:mm:ss")
                        .CodEmpresa = txcampo(2).Text
                        .NroFilial = CShort(txcampo(3).Text)
                        .Operacao = "I"
                        .Exportado = ""
                        .IndExportacao = ""
                        .ChaveAlteracao = VB6Methods.String6(67, "0")
                        .nroRecibo = ""
                        .nomeRazao = "RemoverEmpregadorDaBaseDeDadosDaProducaoRestrita"
                        .tpAmb = 2
                        .classTrib = "00"
                        .BuscaChave()
                        ' The event id is regenerated from the inscription type and number so the
                        ' new generation does not reuse the edited record's id.
                        .idEvento = oModObj.CR_f77GetIdEvento(.tpInscricao, .nrInscricao, VB6SpecialMethods.ByVal6(.Evento))
                        .Salva(1)

                        ' Unticking prevents the next save from generating another exclusion
                        ' event.
                        chkExclui.Value = VBRUN.CheckBoxConstants.vbUnchecked
                    End If

PulaExclusao:
                    ' Retorno at this point reflects the last Salva call, so the audit and list
                    ' refresh happen only if that call succeeded.
                    If .Retorno = 0 Then
                        oAudit.CR_Registra("S1000 Inf.Empregador/Edita/Data-Hora " & .DataGeracao & "-" & .HoraGeracao & " /Empresa " & .CodEmpresa & " /Filial " & .NroFilial & sMsg)
                        sCarregaLista()
                        CRTBAR1.CR_ClicaBotao(7)  'botao caminhao (cancela)
                    End If

                End With

            Case "EXCLUI"
                If Not CR_f76ChecaUsrPriv(lsUsrPrivInd, _
                   CRSegMgr80.crEnumPrivilegios.crPrivEXCLUIR, 0) Then Exit Sub

                ' iExclGeracao is set by a list click and cleared by EDITA; it chooses between
                ' confirming deletion of the whole generation and a standard message from oErr.
                If iExclGeracao Then
                    If VB6Methods.MsgBox6(" Você confirma a exclusão de toda geração Data: " & VB.Left(lstLista.Text, 10) & "  Hora: " & Mid(lstLista.Text, 14, 8), _
                              MsgBoxStyle.YesNo Or MsgBoxStyle.Question Or _
                              MsgBoxStyle.DefaultButton2, _
                              "Exclusão") <> MsgBoxResult.Yes Then
                        GoTo CHAO
                    End If

                Else
                    If oErr.CR_Msg(12, 292, "Exclusão") <> MsgBoxResult.Yes Then
                        GoTo CHAO
                    End If
                End If

                Me.MousePointer = VBRUN.MousePointerConstants.vbHourglass
                With oEsoS1000
                    ' A whole generation is keyed by the date and time parsed from the selected
                    ' list row and the session company; a single record uses the form fields.
                    ' NroFilial is 0 in both cases.
                    If iExclGeracao Then
                        .DataGeracao = VB.Left(lstLista.Text, 10)
                        .HoraGeracao = Mid(lstLista.Text, 14, 8)
                        .CodEmpresa = HSIS.CodEmpresa
                        .NroFilial = 0
                    Else
                        .DataGeracao = txcampo(0).Text
                        .HoraGeracao = txcampo(1).Text
                        .CodEmpresa = txcampo(2).Text
                        .NroFilial = 0
                    End If

                    ' The list is reloaded whether or not Exclui succeeded; audit, cancel and
                    ' field clearing depend on Retorno.
                    .Exclui()
                    iExclGeracao = False
                    sCarregaLista()

                    If .Retorno = 0 Then
                        oAudit.CR_Registra("S1000 Inf.Empregador/Exclui/Data-Hora " & .DataGeracao & "-" & .HoraGeracao & " /Empresa " & .CodEmpresa & " /Filial " & .NroFilial)
                        CRTBAR1.CR_ClicaBotao(7)  'botao caminhao (cancela)
                        sLimpaCampos()
                    End If

                End With

        End Select

CHAO:
        Me.MousePointer = VBRUN.MousePointerConstants.vbDefault
        Exit Sub

TrataErro:
        X = oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Operação", 0)
        Resume CHAO
    End Sub
    ''' <summary>
    ''' Configures the form, binds every data object to the session connection and class, sets up
    ''' the software-house grid, and shows the exclusion frame only when parameter 630 of the
    ''' responsible branch contains "2".
    ''' </summary>
    Private Sub Form_Load() Handles MyBase.Load
        Dim sPartEmpresa As String = ""

        Me.Icon = FMDI.Icon
        Me.Top = 45
        Me.Left = 45

        lsUsrPrivInd = P_Priv.InfEmpreg

        CRTBAR1.CR_MostraTitulo(HSIS.MostraTituloTBar)
        CRTBAR1.CR_SetBarra(("2222200"))

        oEsoS1000.BDConexao = HSIS.BDConexao
        oEsoS1000.BDClasse = HSIS.BDClasse

        oEmp.CR_BDClasse = HSIS.BDClasse
        oEmp.CR_BDConexao = HSIS.BDConexao
        oEmp.CR_TempPath = HSIS.DiretorioTemp

        oFilial.BDConexao = HSIS.BDConexao
        oFilial.BDClasse = HSIS.BDClasse

        oParFil.BD = HSIS.BDConexao
        oParFil.TipoBanco = HSIS.BDClasse

        oParFilSHouse.BDConexao = HSIS.BDConexao
        oParFilSHouse.BDClasse = HSIS.BDClasse

        oEsoS1000SH.BDConexao = HSIS.BDConexao
        oEsoS1000SH.BDClasse = HSIS.BDClasse

        grdSHouseS1000.Cols = 3
        grdSHouseS1000.Rows = 9

        grdSHouseS1000.Row = 0
        grdSHouseS1000.Col = 0
        grdSHouseS1000.Text = "Razão Social"
        grdSHouseS1000.Col = 1
        grdSHouseS1000.Text = "Contato"
        grdSHouseS1000.Col = 2
        grdSHouseS1000.Text = "Telefone"

        grdSHouseS1000.FixedAlignment(0) = MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter
        grdSHouseS1000.FixedAlignment(1) = MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter
        grdSHouseS1000.FixedAlignment(2) = MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter

        grdSHouseS1000.ColWidth(0) = 5000
        grdSHouseS1000.ColWidth(1) = 2950
        grdSHouseS1000.ColWidth(2) = 2620

        ' The responsible branch comes from the company's eSocial parameter 1; a non-numeric value
        ' gives Val result 0.
        iFilialResp = Val(oModObj.CR_f77GetParamEmpESocial(HSIS.CodEmpresa, 1))
        oParFil.FilCodEmpresa = HSIS.CodEmpresa
        oParFil.FilNroFilial = iFilialResp
        oParFil.FilNroSequencial = 630 'Funcionalidade '(#S1000 Partes Empresa):'
        oParFil.MontaSet()
        ' A missing parameter is treated as "0", which hides the exclusion frame and gives the
        ' list the taller height.
        If oParFil.Retorno = 0 Then
            sPartEmpresa = oParFil.FilConteudoParam
        Else
            sPartEmpresa = "0"
        End If

        chkExclui.Value = VBRUN.CheckBoxConstants.vbUnchecked
        If sPartEmpresa = "2" Then  'gerou evento S-2200 Empregado Sim
            lstLista.Height = 5520
            frmExclui.Visible = True
        Else
            frmExclui.Visible = False
            lstLista.Height = 6495
        End If
        sDefineTamCampo()

        ' Builds the competence as four-digit year followed by a two-digit month, e.g. month 3
        ' becomes "03".
        txeCompet.Text = Year(Today) & VB6Methods.Format6(Month(Today), "0#")

    End Sub

    ''' <summary>
    ''' Loads the generation behind the selected list row into the form fields, then refreshes the
    ''' software-house grid for the same date and time.
    ''' </summary>
    Private Sub lstLista_Click() Handles lstLista.Click
        On Error GoTo TrataErro

        sLimpaCampos()
        ' Export stays disabled unless the record below loads, so a failed read leaves it off.
        cmdExportacao.Enabled = False

        If lstLista.ListCount > 0 Then
            ' Only a non-empty list runs the search and marks the selection as a whole generation
            ' for EXCLUI.
            CmdBusca_Click()
            CRTBAR1.CR_SetBarra(("2212200"))
            iExclGeracao = True
        End If
        With oEsoS1000
            ' Date, time and operation are sliced from fixed positions of the row text, e.g.
            ' "dd/mm/yyyy" in 1-10, time "hh:mm:ss" in 14-21, operation letter at 26.
            .DataGeracao = VB.Left(lstLista.Text, 10)
            .HoraGeracao = Mid(lstLista.Text, 14, 8)
            .CodEmpresa = HSIS.CodEmpresa
            .Operacao = Mid(lstLista.Text, 26, 1)
            .TotalSet = True
            .MontaSet()
            If .Retorno <> 0 Then Exit Sub
            cmdExportacao.Enabled = True

            txcampo(0).Text = .DataGeracao
            txcampo(1).Text = .HoraGeracao
            txcampo(2).Text = .CodEmpresa
            txcampo(3).Text = .NroFilial

            ' Branch name is looked up for display only; SALVA never reads field 4 back.
            txcampo(4).Text = oModObj.CR_f77GetNomeFilial(.CodEmpresa, .NroFilial)

            txcampo(5).Text = .Operacao
            txcampo(6).Text = .IndExportacao
            txcampo(7).Text = .Exportado
            txcampo(8).Text = .Evento
            txcampo(9).Text = .versao
            txcampo(10).Text = .idEvento
            txcampo(11).Text = .tpAmb
            txcampo(12).Text = .procEmi
            txcampo(14).Text = .verProc
            txcampo(15).Text = .tpInscricao
            txcampo(16).Text = .nrInscricao
            txcampo(17).Text = .nomeRazao
            txcampo(18).Text = .classTrib
            txcampo(19).Text = .natJuridica
            txcampo(20).Text = .indRPPS
            txcampo(21).Text = .indCooperativa
            txcampo(22).Text = .indConstrutora
            txcampo(23).Text = .indDesFolha
            txcampo(24).Text = .ideMinLei
            txcampo(25).Text = .nrSiafi
            txcampo(26).Text = .indSitPF
            txcampo(27).Text = .ideEFR
            txcampo(28).Text = .indEntEd
            txcampo(29).Text = .indEtt
            txcampo(30).Text = .nrRegEtt
            txcampo(31).Text = .nrCertificado
            txcampo(32).Text = .nrProtRenovacao
            txcampo(33).Text = .pagDou
            txcampo(34).Text = .nomeContato
            txcampo(35).Text = .cpfContato
            txcampo(36).Text = .foneFixoContato
            txcampo(37).Text = .foneCelularContato
            txcampo(38).Text = .cnpjEFR
            txcampo(39).Text = .emailContato
            txcampo(40).Text = .indOptRegEletron
            txcampo(41).Text = .indSituacaoEspecial
            txcampo(42).Text = .indAcordoIsencaoMulta
            txcampo(43).Text = .nroRecibo
            txcampo(44).Text = .nmEnte
            txcampo(45).Text = .ufEnteFed
            txcampo(46).Text = .codMunic
            txcampo(47).Text = .subteto
            txcampo(48).Text = .vrSubteto
            '=========================================================
            txeCampo(0).Text = .dtIniValidade
            txeCampo(1).Text = .dtFimValidade
            txeCampo(2).Text = .dtEmissaoCertificado
            txeCampo(3).Text = .dtVenctoCertificado
            txeCampo(4).Text = .dtProtRenovacao
            txeCampo(5).Text = .dtDou
            txeCampo(6).Text = .dtIniNovaValidadeAlt
            txeCampo(7).Text = .dtFimNovaValidadeAlt

            ' Field 49 duplicates the receipt from field 43 so SALVA can tell whether the user
            ' entered a different return receipt.
            txcampo(49).Text = .nroRecibo

            CRTBAR1.CR_SetBarra(("2122200"))

        End With

        sMostraGridSHouseS1000()

CHAO:
        Me.MousePointer = VBRUN.MousePointerConstants.vbDefault
        Exit Sub

TrataErro:
        X = oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "GridHeader_Click", 0)
        Resume CHAO

    End Sub

    ''' <summary>
    ''' Refills grdSHouseS1000 with every software-house record stored for the selected generation
    ''' of the responsible branch, one row each from row 1.
    ''' </summary>
    Private Sub sMostraGridSHouseS1000()
        Dim wc As Short
        Dim wlOld As Short
        Dim iRetorno As Short

        On Error GoTo TrataErro

        Me.MousePointer = VBRUN.MousePointerConstants.vbHourglass

        ' Shrinking to the header row discards rows from a previous selection before resizing to
        ' 99.
        grdSHouseS1000.Rows = 1
        grdSHouseS1000.Rows = 99

        With oEsoS1000SH
            .CodEmpresa = HSIS.CodEmpresa
            .NroFilial = Val(oModObj.CR_f77GetParamEmpESocial(HSIS.CodEmpresa, 1))
            .DataGeracao = VB.Left(lstLista.Text, 10)
            .HoraGeracao = Mid(lstLista.Text, 14, 8)
            .TotalSet = True
            .MontaSet()
            If .Retorno <> 0 Then GoTo CHAO

            wc = 1
            ' wlOld is the last usable row (98); when wc passes it the grid grows by one row at a
            ' time, so more than 98 records still fit.
            wlOld = grdSHouseS1000.Rows - 1
            While .Retorno = 0

                grdSHouseS1000.Row = wc
                grdSHouseS1000.Col = 0
                grdSHouseS1000.ColAlignment(0) = MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter
                grdSHouseS1000.Text = .nomeRazaoSH

                grdSHouseS1000.Col = 1
                grdSHouseS1000.ColAlignment(1) = MSFlexGridLib.AlignmentSettings.flexAlignLeftCenter
                grdSHouseS1000.Text = .nomeContatoSH

                grdSHouseS1000.Col = 2
                grdSHouseS1000.ColAlignment(2) = MSFlexGridLib.AlignmentSettings.flexAlignLeftCenter
                grdSHouseS1000.Text = .telefoneSH

                .LeProximo()
                wc += 1

                If wc > wlOld Then
                    wlOld = wc
                    grdSHouseS1000.Rows = wlOld + 1
                End If

                ' The frame turns yellow when the record read after LeProximo has ChaveAlteracao
                ' "1" and the selected row is not an "E" operation; otherwise it uses the system
                ' control colour.
                If .ChaveAlteracao = "1" And VB.Mid(lstLista.Text, 26, 1) <> "E" Then
                    frmSH.BackColor = VB6Support.FromOleColor6(&HFFFF) 'amarelo
                Else
                    frmSH.BackColor = System.Drawing.SystemColors.Control
                End If

            End While

        End With
CHAO:
        Me.MousePointer = VBRUN.MousePointerConstants.vbDefault
        Exit Sub

TrataErro:
        ' An error handler result of 5 resumes at the next statement; any other result restores
        ' the pointer and leaves.
        iRetorno = oErr.CR_TrataErros(Err.Number, ErrorToString(), 0, "Exibição da Tela")
        If iRetorno = 5 Then Resume Next
        Me.MousePointer = VBRUN.MousePointerConstants.vbDefault
    End Sub

    ''' <summary>
    ''' Copies the responsible branch's software-house parameters into oEsoS1000SH records tied to
    ''' the current oEsoS1000 generation date and time, so oEsoS1000 must be keyed before it runs.
    ''' </summary>
    Private Sub sSalvaSHouseS1000()

        Dim wCont As Integer
        Dim iRetorno As Short

        On Error GoTo TrataErro

        Me.MousePointer = VBRUN.MousePointerConstants.vbHourglass

        With oParFilSHouse

            .FilCodEmpresa = HSIS.CodEmpresa
            .FilNroFilial = Val(oModObj.CR_f77GetParamEmpESocial(HSIS.CodEmpresa, 1))

            .MontaSet(True)
            If .Retorno <> 0 Then GoTo CHAO

            ' Parameters are read in groups: sequences 10 to 50 carry CNPJ, name, contact, phone
            ' and e-mail, each trimmed by ESO_Valida_Texto to the given length. The inner loop
            ' reads up to five rows per group and stops at the end of the set.
            While .Retorno = 0

                For wCont = 1 To 5
                    If .Retorno <> 0 Then Exit For

                    If .FilNroSequencial = 10 Then
                        oEsoS1000SH.cnpjSoftwareHouse = ESO_Valida_Texto(VB6SpecialMethods.ByVal6(.FilConteudoParam), 14)
                    End If

                    If .FilNroSequencial = 20 Then
                        oEsoS1000SH.nomeRazaoSH = ESO_Valida_Texto(VB6SpecialMethods.ByVal6(.FilConteudoParam), 100)
                    End If

                    If .FilNroSequencial = 30 Then
                        oEsoS1000SH.nomeContatoSH = ESO_Valida_Texto(VB6SpecialMethods.ByVal6(.FilConteudoParam), 60)
                    End If

                    If .FilNroSequencial = 40 Then
                        oEsoS1000SH.telefoneSH = ESO_Valida_Texto(VB6SpecialMethods.ByVal6(.FilConteudoParam), 13)
                    End If

                    ' Sequence 50 closes a group, so the record is keyed and written here, with
                    ' the detail number as its occurrence.
                    If .FilNroSequencial = 50 Then

                        oEsoS1000SH.emailSH = ESO_Valida_Texto(VB6SpecialMethods.ByVal6(.FilConteudoParam), 60)

                        oEsoS1000SH.CodEmpresa = .FilCodEmpresa
                        oEsoS1000SH.NroFilial = .FilNroFilial
                        oEsoS1000SH.NroOcorrencia = .FilNroDetalhe
                        oEsoS1000SH.DataGeracao = oEsoS1000.DataGeracao
                        oEsoS1000SH.HoraGeracao = oEsoS1000.HoraGeracao
                        ' Any ChaveAlteracao other than "1" is normalised to "0" before the
                        ' lookup.
                        If oEsoS1000SH.ChaveAlteracao <> "1" Then oEsoS1000SH.ChaveAlteracao = "0"
                        ' The record is saved only if BuscaChave finds no existing key, so
                        ' rerunning does not create duplicates.
                        If Not oEsoS1000SH.BuscaChave() Then
                            oEsoS1000SH.Salva(1)
                        End If
                    End If

                    .LeProximo()

                Next

            End While
        End With
CHAO:
        Me.MousePointer = VBRUN.MousePointerConstants.vbDefault
        Exit Sub

TrataErro:
        ' Same policy as the grid routine: result 5 resumes at the next statement, anything else
        ' ends the routine.
        iRetorno = oErr.CR_TrataErros(Err.Number, ErrorToString(), 0, "Exibição da Tela")
        If iRetorno = 5 Then Resume Next
        Me.MousePointer = VBRUN.MousePointerConstants.vbDefault
    End Sub

End Class
