' Handles the toolbar, grid, list and competence-field events of an S-1005 establishment
' maintenance form, moving data between the on-screen fields, the GridHeader row and the shared
' oEsoS1005 object, which is then saved, deleted or reloaded. Toolbar clicks are dispatched by
' button key: save and delete first check the user's privilege and then ask for confirmation. The
' shared iExclGeracao flag sets the scope of a delete. A click on lstLista sets it, so EXCLUI
' removes a whole generation, and a grid click, double-click or EDITA clears it, so EXCLUI removes
' one establishment row. Form_Load must run first, because it gives the data objects their
' connection and builds the 57-column grid that the other handlers read by column index.
Imports ADODB
Imports DraneRio.XMLESOCIAL

Partial Friend Class f77ESOS1005TabEstabelecimentos
    Inherits VBLibrary.VB6Form

    ''' <summary>
    ''' Central dispatcher for the toolbar. Any runtime error jumps to TrataErro, shows the message
    ''' and resumes at Fim, so the mouse pointer is reset on both the success path and the error
    ''' path.
    ''' </summary>
    Private Sub CRTBAR1_Clicado(ByVal Button As VBLibrary.VB6Button) Handles CRTBAR1.Clicado
        Dim sQuery As String
        Dim sQueryLog As String
        On Error GoTo TrataErro

        ' Both strings are reused across cases, so they start empty. sQuery holds confirmation
        ' prompts and sQueryLog holds an optional suffix for the audit line.
        sQuery = ""
        sQueryLog = ""

        Select Case Button.Key
            Case "SAI"
                Me.Close()
                Exit Sub
            Case "EDITA"
                ' Unlocks the fields and applies the toolbar layout string used in this case.
                ' Clearing iExclGeracao makes a later EXCLUI act on the selected row rather than
                ' on a whole generation.
                sBloqueiaCampos(False)
                CRTBAR1.CR_SetBarra("2211100")
                iExclGeracao = False
            Case "CANCELA"
                sLimpaCampos()
                sBloqueiaCampos(True)
                CRTBAR1.CR_SetBarra("2222200")
            Case "SALVA"
                ' Leaves before anything is changed when the user lacks the save privilege. This
                ' exits directly, skipping Fim, which is harmless because the pointer has not been
                ' changed yet.
                If Not CR_f76ChecaUsrPriv(lsUsrPrivInd, CRSegMgr80.crEnumPrivilegios.crPriv_Salva, 0) Then
                    Exit Sub
                End If

                ' The second alteration option saves collectively, keyed by the generation date
                ' and hour typed in fields 0 and 1. Otherwise the record loaded from the grid is
                ' saved on its own.
                If optAlteracao(1).Value Then
                    fSalvaColetivoEventosTabela(VBLibrary.VB6SpecialMethods.ByVal6(txcampo(0).Text), VBLibrary.VB6SpecialMethods.ByVal6(txcampo(1).Text))
                Else
                    ' oEsoS1005.Operacao still holds the operation loaded by GridHeader_Click. If
                    ' the user typed a different operation, a new event is generated rather than
                    ' the existing one being updated.
                    If oEsoS1005.Operacao <> txcampo(5).Text Then
                        sQuery = " Você confirma a geração de um evento novo para a operação indicada (" & txcampo(5).Text & ") - Data: " & VBLibrary.VB6Methods.Format6(Today, "dd/mm/yyyy", 0, 0) & "  Hora: " & VBLibrary.VB6Methods.Format6(TimeOfDay, "hh:mm:ss", 0, 0)
                        If VBLibrary.VB6Methods.MsgBox6(sQuery, vbYesNo Or vbQuestion Or vbDefaultButton2, "Evento Exclusão") = vbYes Then

                            With oEsoS1005
                                ' A new event is stamped with the current date and time instead of
                                ' the date and time in fields 0 and 1, so it forms its own
                                ' generation.
                                .DataGeracao = VBLibrary.VB6Methods.Format6(Today, "dd/mm/yyyy", 0, 0)
                                .HoraGeracao = VBLibrary.VB6Methods.Format6(TimeOfDay, "hh:mm:ss", 0, 0)
                                .CodEmpresa = txcampo(2).Text
                                .NroFilial = txcampo(3).Text
                                ' The establishment identifier always comes from hidden grid
                                ' column 56 of the selected row, so a row must have been clicked
                                ' before saving or deleting.
                                .IdentEstabelecimento = GridHeader.TextMatrix(GridHeader.RowSel, 56)
                                .idChvEstabelecimento = "0"
                                .Operacao = txcampo(5).Text
                                .IndExportacao = txcampo(6).Text
                                .Exportado = txcampo(7).Text
                                .Evento = txcampo(8).Text
                                .dtIniValidade = txeCampo(0).FormattedText
                                .dtFimValidade = txeCampo(1).FormattedText
                                .dtIniNovaValidadeAlt = txeCampo(2).FormattedText
                                .dtFimNovaValidadeAlt = txeCampo(3).FormattedText
                                ' A newly generated event starts without a receipt number.
                                .nroRecibo = ""

                                ' A new event id, derived from the inscription type, inscription
                                ' number and numeric event code, is fetched and the record is
                                ' saved with mode 1 only when BuscaChave returns False. Otherwise
                                ' nothing is saved here, and the Retorno check below decides what
                                ' follows.
                                If Not .BuscaChave Then
                                    .idEvento = oModObj.CR_f77GetIdEvento(.tpInscricao, .nrInscricao, VBLibrary.VB6SpecialMethods.ByVal6(.Evento))
                                    .Salva(1)
                                End If

                                If .Retorno = 0 Then
                                    ' The establishment identifier is logged with a dash after its
                                    ' first character, so "A12345" is recorded as "A-12345". The
                                    ' same format is used in every audit line in this file.
                                    Call oAudit.CR_Registra("S1005 Estabelecimentos/Evento Exclusão/Data-Hora " & .DataGeracao & "-" & .HoraGeracao & " /Empresa " & .CodEmpresa & " /Filial " & .NroFilial & " /Estabelecimento " & Strings.Left(.IdentEstabelecimento, 1) & "-" & Mid(.IdentEstabelecimento, 2))
                                    CmdBusca_Click()
                                    CRTBAR1.CR_ClicaBotao(CRToolBar80.crEnumTBBotoes.TBBOT_ANTT)
                                End If
                            End With

                            ' Reloads the generation list so that the new date and hour just
                            ' created appear in it.
                            sCarregaLista()
                        End If
                    Else

                        ' Update path: the key comes from the fields as loaded, and the record is
                        ' saved with mode 2.
                        With oEsoS1005
                            .DataGeracao = txcampo(0).Text
                            .HoraGeracao = txcampo(1).Text
                            .CodEmpresa = txcampo(2).Text
                            .NroFilial = txcampo(3).Text
                            .IdentEstabelecimento = GridHeader.TextMatrix(GridHeader.RowSel, 56)
                            .idChvEstabelecimento = "0"
                            .Operacao = txcampo(5).Text
                            .IndExportacao = txcampo(6).Text
                            .Exportado = txcampo(7).Text
                            .Evento = txcampo(8).Text
                            .dtIniValidade = txeCampo(0).FormattedText
                            .dtFimValidade = txeCampo(1).FormattedText
                            .dtIniNovaValidadeAlt = txeCampo(2).FormattedText
                            .dtFimNovaValidadeAlt = txeCampo(3).FormattedText

                            ' Before it is overwritten, nroRecibo still holds the receipt loaded
                            ' from the database. A difference therefore means the user entered a
                            ' new receipt, and that receipt is appended to the audit text.
                            If .nroRecibo <> txcampo(9).Text Then
                                sQueryLog = " *Recibo Retorno Informado: " & txcampo(9).Text
                            Else
                                sQueryLog = ""
                            End If
                            .nroRecibo = txcampo(9).Text

                            ' BuscaChave is called for its effect on the object before Salva(2).
                            ' Its result is ignored here, unlike in the new-event path.
                            .BuscaChave()
                            .Salva(2)
                            If .Retorno = 0 Then
                                Call oAudit.CR_Registra("S1005 Estabelecimentos/Edita/Data-Hora " & .DataGeracao & "-" & .HoraGeracao & " /Empresa " & .CodEmpresa & " /Filial " & .NroFilial & " /Estabelecimento " & Strings.Left(.IdentEstabelecimento, 1) & "-" & Mid(.IdentEstabelecimento, 2) & sQueryLog)
                                CmdBusca_Click()
                                CRTBAR1.CR_ClicaBotao(CRToolBar80.crEnumTBBotoes.TBBOT_ANTT)
                            End If
                        End With
                    End If
                End If
            Case "EXCLUI"
                ' Deleting requires its own privilege, which is checked separately from the save
                ' privilege.
                If Not CR_f76ChecaUsrPriv(lsUsrPrivInd, CRSegMgr80.crEnumPrivilegios.crPriv_Exclui, 0) Then
                    Exit Sub
                End If
                If iExclGeracao Then
                    ' Each lstLista entry holds the date in characters 1 to 10 and the hh:mm:ss
                    ' time in characters 14 to 21. Left(...,10) and Mid(...,14,8) take these and
                    ' skip the three separator characters at positions 11 to 13.
                    sQuery = " Você confirma a exclusão de toda geração Data: " & Strings.Left(lstLista.Text, 10) & "  Hora: " & Mid(lstLista.Text, 14, 8)
                    If VBLibrary.VB6Methods.MsgBox6(sQuery, vbYesNo Or vbQuestion Or vbDefaultButton2, "Exclusão") <> vbYes Then
                        ' A declined confirmation leaves the Select, so control reaches Fim and
                        ' nothing is deleted.
                        Exit Select
                    End If
                Else
                    ' A single-row delete uses a standard library message (code 12, 292) instead
                    ' of a built prompt, and proceeds only on Yes.
                    If CR77Lib.oErr.CR_Msg(12, 292, "Exclusão") <> vbYes Then
                        Exit Select
                    End If
                End If
                MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbHourglass
                With oEsoS1005
                    If iExclGeracao Then
                        ' For a whole-generation delete the key is the list entry's date and hour
                        ' plus the current company. Branch 0 and identifiers "0" stand in place of
                        ' a specific establishment.
                        .DataGeracao = Strings.Left(lstLista.Text, 10)
                        .HoraGeracao = Mid(lstLista.Text, 14, 8)
                        .CodEmpresa = HSIS.CodEmpresa
                        .NroFilial = 0
                        .IdentEstabelecimento = "0"
                        .idChvEstabelecimento = "0"
                    Else
                        .DataGeracao = txcampo(0).Text
                        .HoraGeracao = txcampo(1).Text
                        .CodEmpresa = txcampo(2).Text
                        .NroFilial = txcampo(3).Text
                        .IdentEstabelecimento = GridHeader.TextMatrix(GridHeader.RowSel, 56)
                        .idChvEstabelecimento = "0"
                    End If

                    ' After Exclui, Retorno 0 means success. Only on success is the delete audited
                    ' and are the fields and grid reset.
                    .Exclui()
                    If .Retorno = 0 Then
                        Call oAudit.CR_Registra("S1005 Estabelecimentos/Exclui/Data-Hora " & .DataGeracao & "-" & .HoraGeracao & " /Empresa " & .CodEmpresa & " /Filial " & .NroFilial & " /Estabelecimento " & Strings.Left(.IdentEstabelecimento, 1) & "-" & Mid(.IdentEstabelecimento, 2))
                        CRTBAR1.CR_ClicaBotao(CRToolBar80.crEnumTBBotoes.TBBOT_ANTT)
                        sLimpaCampos()
                        sMontaGrid()
                    End If
                End With
                ' After a generation delete the list is reloaded, the flag is cleared and the grid
                ' is rebuilt, because that generation no longer exists. A single-row delete just
                ' repeats the search.
                If iExclGeracao Then
                    sCarregaLista()
                    iExclGeracao = False
                    sMontaGrid()
                Else
                    CmdBusca_Click()
                End If
        End Select
' Shared exit point: it restores the default pointer, which was set to the hourglass before a
' delete.
Fim:
        MousePointer = 0
        Exit Sub
TrataErro:
        X = CR77Lib.oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Operação", 0)
        Resume Fim
    End Sub

    ''' <summary>
    ''' Runs before any other handler. It copies the session's connection and database class into
    ''' every data object, sizes the grid, fills the inscription-type table and seeds the competence
    ''' field.
    ''' </summary>
    Private Sub Form_Load() Handles MyBase.Load

        Dim lsFilial As String
        Dim X As Short

        Icon = FMDI.Icon
        Top = 45
        Left = 45

        ' The privilege index stored here is the one later passed to CR_f76ChecaUsrPriv for save
        ' and delete.
        lsUsrPrivInd = L_LIB.P_Priv.Estabel

        Call CRTBAR1.CR_MostraTitulo(HSIS.MostraTituloTBar)
        With CRTBAR1
            Call .CR_SetBarra("2222200")
        End With

        ' Each data object gets the same connection and database class from HSIS, though their
        ' property names differ (BD/TipoBanco and the CR_ prefix on oEmp).
        With oEsoS1005
            .BDConexao = HSIS.BDConexao
            .BDClasse = HSIS.BDClasse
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

        With oGRPS
            .BD = HSIS.BDConexao
            .TipoBanco = HSIS.BDClasse
        End With

        With GridHeader
            ' The number of rows follows the control height at 230 units per row; for example, a
            ' height of 4600 gives 20 rows.
            .Rows = .Height / 230
            ' The 57 columns are indexed 0 to 56. Other handlers read column 0 (date), 5
            ' (operation), 10 (event id) and 56 (establishment identifier) by index, so the order
            ' must be kept.
            .Cols = 57
            .set_ColWidth(0, 1000)                          '01-Data Geração
            .set_ColWidth(1, 1000)                          '02-Hora Geração
            .set_ColWidth(2, 1000)                          '03-Cod Empresa
            .set_ColWidth(3, 1000)                          '04-Nro Filial
            .set_ColWidth(4, 2500)                          '05-Denominação Filial
            .set_ColWidth(5, 900)                           '06-Operação
            .set_ColWidth(6, 900)                           '07-IndExportação
            .set_ColWidth(7, 900)                           '08-Exportado
            .set_ColWidth(8, 900)                           '09-Evento
            .set_ColWidth(9, 0)                             '10-Operação Banco
            .set_ColWidth(10, 3400)                         '11-Id do Evento
            .set_ColWidth(11, 1000)                         '12-Status
            .set_ColWidth(12, 1200)                         '13-Data Integração
            .set_ColWidth(13, 0)                            '14-Tipo Inscrição
            .set_ColWidth(14, 1800)                         '15-Desc Tipo Inscrição
            .set_ColWidth(15, 1100)                         '16-Nro Inscrição
            .set_ColWidth(16, 1800)                         '17-Dt Inicial Validade
            .set_ColWidth(17, 1200)                         '18-Dt Final Validade
            .set_ColWidth(18, 1200)                         '19-Cod GPS
            .set_ColWidth(19, 1400)                         '20-Desc GPS
            .set_ColWidth(20, 1800)                         '21-Dt Ini Nova Vgc (Alt)
            .set_ColWidth(21, 800)                          '22-Dt Fim Nova Vgc (Alt)
            .set_ColWidth(22, 2500)                         '23- nroRecibo
            .set_ColWidth(23, 0)                            '24- ident Estabelecimento
            .set_ColWidth(24, 0)                            '25- ID Chave
            .set_ColWidth(25, 1600)                         '26- Raz Social Empregador
            .set_ColWidth(26, 1000)                         '27- Tipo Inscrição Empregador
            .set_ColWidth(27, 1500)                         '28- Nro Inscrição Empregador
            .set_ColWidth(28, 1800)                         '29- Nro Processo Judicial
            .set_ColWidth(29, 1800)                         '30- ind Obrig Lotação
            .set_ColWidth(30, 1800)                         '31- ind Vedação Aposent
            .set_ColWidth(31, 1800)                         '32- ind Fiscalizações
            .set_ColWidth(32, 2000)                         '33- ind Terc Parceria
            .set_ColWidth(33, 2000)                         '34- Tp Logradouro
            .set_ColWidth(34, 2000)                         '35- Nro Logradouro
            .set_ColWidth(35, 1800)                         '36- Local Estabelecimento
            .set_ColWidth(36, 1800)                         '37- Desc Logradouro
            .set_ColWidth(37, 1800)                         '38- Complemento
            .set_ColWidth(38, 1800)                         '39- Bairro
            .set_ColWidth(39, 1800)                         '40- Cep
            .set_ColWidth(40, 1800)                         '41 - Tabela Mun
            .set_ColWidth(41, 1800)                         '42- Cod  Municipo
            .set_ColWidth(42, 1800)                         '43- Nome Municipio
            .set_ColWidth(43, 1800)                         '44- Uf
            .set_ColWidth(44, 1800)                         '45 - Nro Parque Aerea
            .set_ColWidth(45, 1800)                         '46- Descr Parque Aerea
            .set_ColWidth(46, 1800)                         '47- Tp Lotação
            .set_ColWidth(47, 1800)                         '48- Cod Lotação
            .set_ColWidth(48, 1800)                         '49- Descr Lotação
            .set_ColWidth(49, 1800)                         '50 - Fpas Lotação
            .set_ColWidth(50, 1800)                         '51- Codigo Tercs Lotação
            .set_ColWidth(51, 1800)                         '52 - Aliquota Rat Lotação
            .set_ColWidth(52, 1800)                         '53- Indic Acesso Lotação
            .set_ColWidth(53, 1800)                         '54- IndSup Lotação
            .set_ColWidth(54, 4800)                         '55 - Nro Recibo Envio
            .set_ColWidth(55, 0)                            '56- Ambiente
            .set_ColWidth(56, 0)                            '57 - Nr Protocolo

            ' Alignment 4 is applied to the fixed header cell of every column, 0 through 56.
            .set_FixedAlignment(0, 4)
            .set_FixedAlignment(1, 4)
            .set_FixedAlignment(2, 4)
            .set_FixedAlignment(3, 4)
            .set_FixedAlignment(4, 4)
            .set_FixedAlignment(5, 4)
            .set_FixedAlignment(6, 4)
            .set_FixedAlignment(7, 4)
            .set_FixedAlignment(8, 4)
            .set_FixedAlignment(9, 4)
            .set_FixedAlignment(10, 4)
            .set_FixedAlignment(11, 4)
            .set_FixedAlignment(12, 4)
            .set_FixedAlignment(13, 4)
            .set_FixedAlignment(14, 4)
            .set_FixedAlignment(15, 4)
            .set_FixedAlignment(16, 4)
            .set_FixedAlignment(17, 4)
            .set_FixedAlignment(18, 4)
            .set_FixedAlignment(19, 4)
            .set_FixedAlignment(20, 4)
            .set_FixedAlignment(21, 4)
            .set_FixedAlignment(22, 4)
            .set_FixedAlignment(23, 4)
            .set_FixedAlignment(24, 4)
            .set_FixedAlignment(25, 4)
            .set_FixedAlignment(26, 4)
            .set_FixedAlignment(27, 4)
            .set_FixedAlignment(28, 4)
            .set_FixedAlignment(29, 4)
            .set_FixedAlignment(30, 4)
            .set_FixedAlignment(31, 4)
            .set_FixedAlignment(32, 4)
            .set_FixedAlignment(33, 4)
            .set_FixedAlignment(34, 4)
            .set_FixedAlignment(35, 4)
            .set_FixedAlignment(36, 4)
            .set_FixedAlignment(37, 4)
            .set_FixedAlignment(38, 4)
            .set_FixedAlignment(39, 4)
            .set_FixedAlignment(40, 4)
            .set_FixedAlignment(41, 4)
            .set_FixedAlignment(42, 4)
            .set_FixedAlignment(43, 4)
            .set_FixedAlignment(44, 4)
            .set_FixedAlignment(45, 4)
            .set_FixedAlignment(46, 4)
            .set_FixedAlignment(47, 4)
            .set_FixedAlignment(48, 4)
            .set_FixedAlignment(49, 4)
            .set_FixedAlignment(50, 4)
            .set_FixedAlignment(51, 4)
            .set_FixedAlignment(52, 4)
            .set_FixedAlignment(53, 4)
            .set_FixedAlignment(54, 4)
            .set_FixedAlignment(55, 4)
            .set_FixedAlignment(56, 4)
        End With

        ' The table is sized for indexes 0 to 10, and only the four inscription types are filled
        ' in. GridHeader_Click scans indexes 1 to 10 to turn a stored type code into its label.
        ReDim vtESTipoInscricao(10)
        vtESTipoInscricao(eESTpInsc.tiCNPJ).CodTipo = eESTpInsc.tiCNPJ
        vtESTipoInscricao(eESTpInsc.tiCNPJ).DenTipo = "1-CNPJ"
        vtESTipoInscricao(eESTpInsc.tiCPF).CodTipo = eESTpInsc.tiCPF
        vtESTipoInscricao(eESTpInsc.tiCPF).DenTipo = "2-CPF"
        vtESTipoInscricao(eESTpInsc.tiCAEPF).CodTipo = eESTpInsc.tiCAEPF
        vtESTipoInscricao(eESTpInsc.tiCAEPF).DenTipo = "3-CAEPF"
        vtESTipoInscricao(eESTpInsc.tiCNO).CodTipo = eESTpInsc.tiCNO
        vtESTipoInscricao(eESTpInsc.tiCNO).DenTipo = "4-CNO"

        Call sMontaGrid()

        Call sBloqueiaCampos(True)

        Call sDefineTamCampo()

        ' The month is zero-padded to two digits and appended to the four-digit year, so month 3
        ' becomes "03". Setting the text raises txeCompet_Change, which loads the list for that
        ' competence.
        txeCompet.Text = Year(Today) & VBLibrary.VB6Methods.Format6(Month(Today), "0#", 0, 0)

    End Sub

    ''' <summary>
    ''' Loads the clicked row into the form. The row's date, hour, company, branch, identifier and
    ''' operation form the key that MontaSet uses to fill oEsoS1005.
    ''' </summary>
    Private Sub GridHeader_Click() Handles GridHeader.Click
        Dim sMotivoRet As String = ""
        Dim iCont As Short

        On Error GoTo TrataErro

        ' A row with an empty first column holds no record, so the toolbar's ANTT button is
        ' triggered instead and nothing is loaded.
        If GridHeader.TextMatrix(GridHeader.RowSel, 0) = "" Then
            GridHeader.Col = 0
            CRTBAR1.CR_ClicaBotao(CRToolBar80.crEnumTBBotoes.TBBOT_ANTT)
            Exit Sub
        End If

        With oEsoS1005
            .DataGeracao = GridHeader.TextMatrix(GridHeader.RowSel, 0)
            .HoraGeracao = GridHeader.TextMatrix(GridHeader.RowSel, 1)
            .CodEmpresa = GridHeader.TextMatrix(GridHeader.RowSel, 2)
            .NroFilial = GridHeader.TextMatrix(GridHeader.RowSel, 3)
            .IdentEstabelecimento = GridHeader.TextMatrix(GridHeader.RowSel, 56)
            .idChvEstabelecimento = "0"
            .Operacao = GridHeader.TextMatrix(GridHeader.RowSel, 5)
            ' TotalSet is set to False before MontaSet, and the fields are filled only when
            ' Retorno comes back 0.
            .TotalSet = False
            .MontaSet()

            If .Retorno = 0 Then

                txcampo(0).Text = .DataGeracao
                txcampo(1).Text = .HoraGeracao
                txcampo(2).Text = .CodEmpresa
                txcampo(3).Text = .NroFilial

                ' The branch name is not in the record itself, so it is looked up from the company
                ' and branch numbers.
                txcampo(4).Text = oModObj.CR_f77GetNomeFilial(.CodEmpresa, .NroFilial)

                txcampo(5).Text = .Operacao
                txcampo(6).Text = .IndExportacao
                txcampo(7).Text = .Exportado
                txcampo(8).Text = .Evento
                txcampo(9).Text = .nroRecibo
                txeCampo(0).Text = .dtIniValidade
                txeCampo(1).Text = .dtFimValidade

                sMotivoRet = ""
                ' A linear scan maps the stored type code to its label, such as "2-CPF". When no
                ' entry matches, field 18 stays empty.
                For iCont = 1 To 10
                    If .tpInscEstab = vtESTipoInscricao(iCont).CodTipo Then
                        sMotivoRet = vtESTipoInscricao(iCont).DenTipo
                        Exit For
                    End If
                Next iCont
                txcampo(17).Text = .tpInscEstab
                txcampo(18).Text = sMotivoRet

                txcampo(19).Text = .nrInscEstab
                txcampo(20).Text = CStr(.CodGPS & "-" & .DenominacaoGPS)
                txeCampo(2).Text = .dtIniNovaValidadeAlt
                txeCampo(3).Text = .dtFimNovaValidadeAlt
                CRTBAR1.CR_SetBarra("2122200")
            End If
        End With

        ' Selecting a single row ends any whole-generation delete mode set by lstLista_Click. On
        ' an error this line is skipped.
        iExclGeracao = False
Fim:
        MousePointer = 0
        Exit Sub
TrataErro:
        X = CR77Lib.oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "GridHeader_Click", 0)
        Resume Fim

    End Sub

    ''' <summary>
    ''' Opens the communication summary panel for the clicked row's event id. An empty first column
    ''' again triggers the ANTT button and opens nothing.
    ''' </summary>
    Private Sub GridHeader_DblClick() Handles GridHeader.DoubleClick
        With GridHeader
            .Col = 0
            If Trim(.Text) = "" Then
                CRTBAR1.CR_ClicaBotao(CRToolBar80.crEnumTBBotoes.TBBOT_ANTT)
                Exit Sub
            End If
            ' Column 10 holds the event id. The current column is moved to read it through .Text
            ' and then reset to 0.
            .Col = 10
            f77ESOPainelComunicacaoResumo.CR_IdEvento = Trim(.Text)
            .Col = 0
            f77ESOPainelComunicacaoResumo.Show(0, Nothing)

        End With
        ' After the panel is shown, the fields are unlocked and the edit toolbar layout is
        ' applied, the same as EDITA, and single-row mode is restored.
        Call sBloqueiaCampos(False)
        CRTBAR1.CR_SetBarra("2211100")
        iExclGeracao = False
    End Sub


    ''' <summary>
    ''' Choosing a generation clears the fields, disables export and runs the search. Setting
    ''' iExclGeracao makes the next EXCLUI delete the whole selected generation.
    ''' </summary>
    Private Sub lstLista_Click() Handles lstLista.Click
        sLimpaCampos()
        cmdExportacao.Enabled = False
        If lstLista.ListCount > 0 Then
            Call CmdBusca_Click()
            CRTBAR1.CR_SetBarra("2212200")
            iExclGeracao = True
        End If
    End Sub

    ''' <summary>
    ''' Every change to the competence, including the one made in Form_Load, reloads the generation
    ''' list.
    ''' </summary>
    Private Sub txeCompet_Change() Handles txeCompet.Change
        sCarregaLista()
    End Sub

    ''' <summary>
    ''' Selecting the first seven characters when the field gains focus lets a typed competence
    ''' replace the current one.
    ''' </summary>
    Private Sub txeCompet_GotFocus() Handles txeCompet.GotFocus
        txeCompet.SelStart = 0  '(Posição inicial do cursor)
        txeCompet.SelLength = 7 'Tamanho da seleção (nº Caracteres a marcar)
    End Sub
End Class
