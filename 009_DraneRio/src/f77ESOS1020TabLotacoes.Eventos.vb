' Handles the toolbar buttons of a form that keeps S1020 lotação records through oEsoS1020, and
' sets the form up when it loads. Save either hands the generation date and time to
' fSalvaColetivoEventosTabela, or copies the text boxes and the selected grid row into oEsoS1020
' and then creates a new event or updates the current one. Delete removes either the current
' record or a whole generation picked in lstLista, depending on the form-level flag iExclGeracao.
' Form_Load must run first: it hands the database connection to every data object, builds the
' 63-column grid whose hidden column 62 the handler reads as the record key, and fills the lookup
' arrays.
Option Strict Off
Option Explicit On
Partial Friend Class f77ESOS1020TabLotacoes
    Inherits VBLibrary.VB6Form


Private Sub CRTBAR1_Clicado(ByVal Button As VBLibrary.VB6Button) Handles CRTBAR1.Clicado
    ' Any runtime error jumps to trata_erro, which shows it and resumes at pula, so the mouse
    ' pointer is reset even after a failure.
    On Error GoTo trata_erro
    
    Dim sComp As String
    ' sComp stays empty except in the update path, where it adds the changed receipt number to the
    ' audit text.
    sComp = ""
    With Button
        Select Case .Key
            Case "SAI"
                Me.Close()
                Exit Sub
            Case "EDITA"
                sBloqueiaCampos(False)
                ' EDITA and CANCELA pass different seven-character patterns to the toolbar;
                ' CANCELA's pattern is the same one Form_Load sets, so cancelling returns the bar
                ' to its starting state.
                CRTBAR1.CR_SetBarra("2211100")
                ' Clearing the flag means a later EXCLUI deletes only the current record, not a
                ' whole generation.
                iExclGeracao = False

            Case "CANCELA"
                Call sLimpaCampos()
                sBloqueiaCampos(True)
                CRTBAR1.CR_SetBarra("2222200")
            Case "SALVA"
                ' Without the save privilege the handler exits straight away; this is safe because
                ' the mouse pointer has not been changed yet.
                If CR_f76ChecaUsrPriv(lsUsrPrivInd, CRSegMgr80.crEnumPrivilegios.crEPSalvar, 0) = False Then
                    Exit Sub
                End If
                ' Option 1 sends only the generation date and time fields, passed by value, to the
                ' collective save and skips the per-record logic below.
                If optAlteracao(1).Value = True Then
                    fSalvaColetivoEventosTabela(VBLibrary.VB6SpecialMethods.ByVal6(Of String)(txcampo(0).Text), VBLibrary.VB6SpecialMethods.ByVal6(Of String)(txcampo(1).Text))
                Else
                    With oEsoS1020
                        .CodEmpresa = txcampo(2).Text
                        ' CShort raises an error on empty or non-numeric text, so a blank branch
                        ' field ends in trata_erro before anything is saved.
                        .NroFilial = CShort(txcampo(3).Text)
                        .CodLotacao = txcampo(12).Text
                        ' Column 62 of the selected grid row holds the record key; Form_Load gives
                        ' it zero width so it stays hidden.
                        .idChvLotacao = GridHeader.TextMatrix(GridHeader.RowSel, 62)
                        .IndExportacao = txcampo(6).Text
                        .Exportado = txcampo(7).Text
                        .Evento = txcampo(8).Text
                        .DataGeracao = txcampo(0).Text
                        .HoraGeracao = txcampo(1).Text
                        .tpInscricao = CShort(txcampo(10).Text)
                        .nrInscricao = txcampo(11).Text
                        .dtIniValidade = txeCampo(0).FormattedText
                        .dtFimValidade = txeCampo(1).FormattedText
                        .dtIniNovaValidadeAlt = txeCampo(2).FormattedText
                        .dtFimNovaValidadeAlt = txeCampo(3).FormattedText
                        ' Operacao is not assigned in this branch before this test, so it still
                        ' holds its earlier value; a different operation in txcampo(5) means a new
                        ' event, and the same operation means an update.
                        If .Operacao <> txcampo(5).Text Then
                            'Se for a exclusão colocar uma informação

                            If VBLibrary.VB6Methods.MsgBox6(" Você confirma a geração de um evento novo para a operação indicada (" _
                                      & txcampo(5).Text & ") - " _
                            & "Data: " & VBLibrary.VB6Methods.Format6(Today, "dd/mm/yyyy") & "  Hora: " & VBLibrary.VB6Methods.Format6(TimeOfDay, "hh:mm:ss"), _
                                        MsgBoxStyle.Question + MsgBoxStyle.YesNo + MsgBoxStyle.DefaultButton2, _
                                                "Evento Exclusão") = MsgBoxResult.Yes Then
                                ' A new event gets the current date and time as its generation
                                ' stamp, in dd/mm/yyyy and hh:mm:ss form, instead of the values
                                ' shown in the fields.
                                .DataGeracao = VBLibrary.VB6Methods.Format6(Today, "dd/mm/yyyy")
                                .HoraGeracao = VBLibrary.VB6Methods.Format6(TimeOfDay, "hh:mm:ss")
                                .Operacao = txcampo(5).Text
                                ' The receipt number is blanked for the new event.
                                .nroRecibo = ""
                                ' Salva(1) runs only when BuscaChave returns False, and the event
                                ' id is fetched just before it from the inscription type, the
                                ' inscription number and the event code.
                                If Not .BuscaChave Then
                                    .idEvento = oModObj.CR_f77GetIdEvento(.tpInscricao, .nrInscricao, VBLibrary.VB6SpecialMethods.ByVal6(Of String)(.Evento))
                                    .Salva(1)
                                End If

                                ' A Retorno of 0 is the success test here: it writes an "Inclui"
                                ' audit entry and then reruns the search.
                                If .Retorno = 0 Then
                                    oAudit.CR_Registra("S1020 Lotações/Inclui/Data-Hora " _
                                    & .DataGeracao & "-" & .HoraGeracao & " /Empresa " & .CodEmpresa _
                                    & " /Filial " & .NroFilial & " /Lotação " & .CodLotacao)
                                    Call CmdBusca_Click()
                                    CRTBAR1.CR_ClicaBotao(CRToolBar80.crEnumTBBotoes.crBusca)

                                End If
                                ' The list is reloaded whenever the user confirmed, whatever
                                ' Retorno is.
                                Call sCarregaLista()

                            End If
                        Else
                            ' An update keeps the date and time already in the fields, so the
                            ' record keeps its original generation stamp.
                            .DataGeracao = txcampo(0).Text
                            .HoraGeracao = txcampo(1).Text
                            .Operacao = txcampo(5).Text

                            ' The object's receipt number is compared with the field before it is
                            ' overwritten, so the audit text notes only a receipt the user
                            ' actually changed.
                            If .nroRecibo <> txcampo(14).Text Then
                                sComp = " *Recibo Retorno Informado: " & txcampo(14).Text
                            Else
                                sComp = ""
                            End If
                            .nroRecibo = txcampo(14).Text
                            ' The result of BuscaChave is ignored here, and Salva(2) always runs
                            ' after it.
                            Call .BuscaChave()
                            .Salva(2)
                            If .Retorno = 0 Then
                                oAudit.CR_Registra("S1020 Lotações/Edita/Data-Hora " _
                                & .DataGeracao & "-" & .HoraGeracao & " /Empresa " & .CodEmpresa _
                                & " /Filial " & .NroFilial & " /Lotação " & .CodLotacao & sComp)
                                Call CmdBusca_Click()
                                CRTBAR1.CR_ClicaBotao(CRToolBar80.crEnumTBBotoes.crBusca)


                            End If

                        End If
                    End With
                End If
            Case "EXCLUI"
                If CR_f76ChecaUsrPriv(lsUsrPrivInd, CRSegMgr80.crEnumPrivilegios.crEPExcluir, 0) = False Then
                    Exit Sub
                End If

                ' In whole-generation mode the prompt reads the generation from the list text: the
                ' first 10 characters are the date and characters 14 to 21 are the time, so an
                ' entry shaped "dd/mm/yyyy - hh:mm:ss" splits cleanly.
                If iExclGeracao Then
                    If VBLibrary.VB6Methods.MsgBox6(" Você confirma a exclusão de toda geração Data: " & Strings.Left(lstLista.Text, 10) & "  Hora: " & Mid(lstLista.Text, 14, 8), MsgBoxStyle.Question + MsgBoxStyle.YesNo + MsgBoxStyle.DefaultButton2, "Exclusão") = MsgBoxResult.Yes Then

                    Else
                        ' Answering No jumps to pula, which only restores the mouse pointer.
                        GoTo pula
                    End If
                Else
                    ' A single-record delete goes ahead only if the oErr confirmation returns Yes.
                    If oErr.CR_Msg(12, 292, "Exclusão") <> MsgBoxResult.Yes Then
                        GoTo pula
                    End If
                End If

                ' The hourglass is set only after confirmation; pula puts the default pointer back
                ' on every exit path after this.
                Me.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbHourglass
                With oEsoS1020
                    If iExclGeracao Then
                        ' For a whole generation the date, time and company are the only
                        ' identifying values; branch and lotação are zeroed and the key is
                        ' emptied.
                        .DataGeracao = Strings.Left(lstLista.Text, 10)
                        .HoraGeracao = Mid(lstLista.Text, 14, 8)
                        .CodEmpresa = HSIS.CodEmpresa
                        .NroFilial = 0
                        .CodLotacao = 0
                        .idChvLotacao = ""
                    Else
                        ' A single-record delete takes its identifying values from the fields and
                        ' from hidden grid column 62, the same way the save path does.
                        .DataGeracao = txcampo(0).Text
                        .HoraGeracao = txcampo(1).Text
                        .CodEmpresa = txcampo(2).Text
                        .NroFilial = CShort(txcampo(3).Text)
                        .CodLotacao = txcampo(12).Text
                        .idChvLotacao = GridHeader.TextMatrix(GridHeader.RowSel, 62)
                    End If

                    ' Exclui reports through Retorno; only 0 leads to the audit entry, the toolbar
                    ' search click and the cleared fields.
                    .Exclui()
                    If .Retorno = 0 Then
                        oAudit.CR_Registra("S1020 Lotações/Exclui/Data-Hora " _
                        & .DataGeracao & "-" & .HoraGeracao & " /Empresa " & .CodEmpresa _
                        & " /Filial " & .NroFilial & " /Lotação " & .CodLotacao)
                        CRTBAR1.CR_ClicaBotao(CRToolBar80.crEnumTBBotoes.crBusca)
                        Call sLimpaCampos()
                        Call sMontaGrid()
                    End If
                End With

                ' After a generation delete the list is reloaded and the flag is reset, so the
                ' next delete applies to one record again; a single delete reruns the search
                ' instead.
                If iExclGeracao Then
                    Call sCarregaLista()
                    iExclGeracao = False
                    Call sMontaGrid()
                Else
                    Call CmdBusca_Click()
                End If

        End Select
    End With
' pula is the shared exit for normal completion, cancelled confirmations and handled errors.
pula:
    Me.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault

    Exit Sub
trata_erro:
    ' Resume pula clears the error state and sends control to the cleanup code.
    X = oErr.CR_ExibeErros(Err.Number, Err.Description, vbCritical, "Operação", 0)
    Resume pula

End Sub

    ''' <summary>
    ''' Order matters: connections are handed out and the lookup arrays are filled before sMontaGrid
    ''' runs, and the fields are locked before the competence default is written.
    ''' </summary>
    Private Sub Form_Load() Handles MyBase.Load
        Me.Icon = FMDI.Icon

        ' 900 * 1 / 20 is evaluated as floating-point division and gives 45 for both Top and Left.
        Me.Top = 900 * 1 / 20
        Me.Left = 900 * 1 / 20


        ' The privilege index stored here is the one the click handler checks before saving and
        ' deleting.
        lsUsrPrivInd = P_Priv.LOTACAO

        CRTBAR1.CR_MostraTitulo(HSIS.MostraTituloTBar)
        CRTBAR1.CR_SetBarra("2222200")



        ' Each data object gets the same connection and database class from HSIS, so all of them
        ' work against one database.
        oEsoS1020.BDConexao = HSIS.BDConexao
        oEsoS1020.BDClasse = HSIS.BDClasse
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

        oParGlo.BD = HSIS.BDConexao
        oParGlo.TipoBanco = HSIS.BDClasse

        oGRPS.BD = HSIS.BDConexao
        oGRPS.TipoBanco = HSIS.BDClasse

        ' The visible row count comes from the control height; for example, a height of 4600 gives
        ' 4600 / 230 = 20 rows, and Option Strict Off lets the Double result convert implicitly.
        GridHeader.Rows = GridHeader.Height / 230
        ' Columns are indexed 0 to 62; column 6 gets no width here and keeps the default, while 61
        ' and 62 are set to zero width.
        GridHeader.Cols = 63

        GridHeader.ColWidth(0) = 1000
        GridHeader.ColWidth(1) = 1000
        GridHeader.ColWidth(2) = 1000
        GridHeader.ColWidth(3) = 1000
        GridHeader.ColWidth(4) = 2500
        GridHeader.ColWidth(5) = 2000
        GridHeader.ColWidth(7) = 900
        GridHeader.ColWidth(8) = 800
        GridHeader.ColWidth(9) = 900
        GridHeader.ColWidth(10) = 3500
        GridHeader.ColWidth(11) = 1000
        GridHeader.ColWidth(12) = 1200
        GridHeader.ColWidth(13) = 1800
        GridHeader.ColWidth(14) = 800
        GridHeader.ColWidth(15) = 1600
        GridHeader.ColWidth(16) = 1400
        GridHeader.ColWidth(17) = 1200
        GridHeader.ColWidth(18) = 4500
        GridHeader.ColWidth(19) = 1500
        GridHeader.ColWidth(20) = 1800
        GridHeader.ColWidth(21) = 1000
        GridHeader.ColWidth(22) = 1300
        GridHeader.ColWidth(23) = 1300
        GridHeader.ColWidth(24) = 1800
        GridHeader.ColWidth(25) = 2200
        GridHeader.ColWidth(26) = 1800
        GridHeader.ColWidth(27) = 1800
        GridHeader.ColWidth(28) = 2200
        GridHeader.ColWidth(29) = 1800
        GridHeader.ColWidth(30) = 1800
        GridHeader.ColWidth(31) = 2200
        GridHeader.ColWidth(32) = 1800
        GridHeader.ColWidth(33) = 1800
        GridHeader.ColWidth(34) = 2200
        GridHeader.ColWidth(35) = 1800
        GridHeader.ColWidth(36) = 1800
        GridHeader.ColWidth(37) = 2200
        GridHeader.ColWidth(38) = 1800
        GridHeader.ColWidth(39) = 1800
        GridHeader.ColWidth(40) = 2200
        GridHeader.ColWidth(41) = 1800
        GridHeader.ColWidth(42) = 1800
        GridHeader.ColWidth(43) = 2200
        GridHeader.ColWidth(44) = 1800
        GridHeader.ColWidth(45) = 1800
        GridHeader.ColWidth(46) = 2200
        GridHeader.ColWidth(47) = 1800
        GridHeader.ColWidth(48) = 1800
        GridHeader.ColWidth(49) = 2200
        GridHeader.ColWidth(50) = 1800
        GridHeader.ColWidth(51) = 1800
        GridHeader.ColWidth(52) = 2200
        GridHeader.ColWidth(53) = 1800
        GridHeader.ColWidth(54) = 2000
        GridHeader.ColWidth(55) = 1500
        GridHeader.ColWidth(56) = 2000
        GridHeader.ColWidth(57) = 1500
        GridHeader.ColWidth(58) = 1400
        GridHeader.ColWidth(59) = 1400
        GridHeader.ColWidth(60) = 4000
        GridHeader.ColWidth(61) = 0
        GridHeader.ColWidth(62) = 0


        ' Every fixed header cell, from 0 to 62, gets the same alignment value.
        GridHeader.FixedAlignment(0) = 4
        GridHeader.FixedAlignment(1) = 4
        GridHeader.FixedAlignment(2) = 4
        GridHeader.FixedAlignment(3) = 4
        GridHeader.FixedAlignment(4) = 4
        GridHeader.FixedAlignment(5) = 4
        GridHeader.FixedAlignment(6) = 4
        GridHeader.FixedAlignment(7) = 4
        GridHeader.FixedAlignment(8) = 4
        GridHeader.FixedAlignment(9) = 4
        GridHeader.FixedAlignment(10) = 4
        GridHeader.FixedAlignment(11) = 4
        GridHeader.FixedAlignment(12) = 4
        GridHeader.FixedAlignment(13) = 4
        GridHeader.FixedAlignment(14) = 4
        GridHeader.FixedAlignment(15) = 4
        GridHeader.FixedAlignment(16) = 4
        GridHeader.FixedAlignment(17) = 4
        GridHeader.FixedAlignment(18) = 4
        GridHeader.FixedAlignment(19) = 4
        GridHeader.FixedAlignment(20) = 4
        GridHeader.FixedAlignment(21) = 4
        GridHeader.FixedAlignment(22) = 4
        GridHeader.FixedAlignment(23) = 4
        GridHeader.FixedAlignment(24) = 4
        GridHeader.FixedAlignment(25) = 4
        GridHeader.FixedAlignment(26) = 4
        GridHeader.FixedAlignment(27) = 4
        GridHeader.FixedAlignment(28) = 4
        GridHeader.FixedAlignment(29) = 4
        GridHeader.FixedAlignment(30) = 4
        GridHeader.FixedAlignment(31) = 4
        GridHeader.FixedAlignment(32) = 4
        GridHeader.FixedAlignment(33) = 4
        GridHeader.FixedAlignment(34) = 4
        GridHeader.FixedAlignment(35) = 4
        GridHeader.FixedAlignment(36) = 4
        GridHeader.FixedAlignment(37) = 4
        GridHeader.FixedAlignment(38) = 4
        GridHeader.FixedAlignment(39) = 4
        GridHeader.FixedAlignment(40) = 4
        GridHeader.FixedAlignment(41) = 4
        GridHeader.FixedAlignment(42) = 4
        GridHeader.FixedAlignment(43) = 4
        GridHeader.FixedAlignment(44) = 4
        GridHeader.FixedAlignment(45) = 4
        GridHeader.FixedAlignment(46) = 4
        GridHeader.FixedAlignment(47) = 4
        GridHeader.FixedAlignment(48) = 4
        GridHeader.FixedAlignment(49) = 4
        GridHeader.FixedAlignment(50) = 4
        GridHeader.FixedAlignment(51) = 4
        GridHeader.FixedAlignment(52) = 4
        GridHeader.FixedAlignment(53) = 4
        GridHeader.FixedAlignment(54) = 4
        GridHeader.FixedAlignment(55) = 4
        GridHeader.FixedAlignment(56) = 4
        GridHeader.FixedAlignment(57) = 4
        GridHeader.FixedAlignment(58) = 4
        GridHeader.FixedAlignment(59) = 4
        GridHeader.FixedAlignment(60) = 4
        GridHeader.FixedAlignment(61) = 4
        GridHeader.FixedAlignment(62) = 4


        ' ReDim 21 creates indices 0 to 21, but only 1 to 17 are filled; from index 12 on, the
        ' array position no longer equals the code (index 12 holds code 21, index 16 holds code
        ' 90).
        ReDim vtESTipoLotacao(21)
        vtESTipoLotacao(1).CodTipo = 1
        vtESTipoLotacao(1).DenTipo = "01-Inscrição do Contribuinte"

        vtESTipoLotacao(2).CodTipo = 2
        vtESTipoLotacao(2).DenTipo = "02-Obra Própria - Pessoa Jurídica (CNO da Obra)"

        vtESTipoLotacao(3).CodTipo = 3
        vtESTipoLotacao(3).DenTipo = "03-Obra de Construção Civil (Empreitada Parcial ou Subempreitada) (CNO da Obra)"

        vtESTipoLotacao(4).CodTipo = 4
        vtESTipoLotacao(4).DenTipo = "04-Tomador de Serviço - Cessão de Mão de Obra (CNPJ Contratante)"

        vtESTipoLotacao(5).CodTipo = 5
        vtESTipoLotacao(5).DenTipo = "05-Tomador de Serviço - Trabalho Temporário - Substituição de Pessoal (CNPJ Contratante)"

        vtESTipoLotacao(6).CodTipo = 6
        vtESTipoLotacao(6).DenTipo = "06-Tomador de Serviço - Trabalho Temporário - Serv. Extraordinários (CNPJ Contratante)"

        vtESTipoLotacao(7).CodTipo = 7
        vtESTipoLotacao(7).DenTipo = "07-Prest. Serv. a Pessoas Físicas por Cooperados através Coop. de Trabalho"

        vtESTipoLotacao(8).CodTipo = 8
        vtESTipoLotacao(8).DenTipo = "08-Operador Portuário (CNPJ Operador Portuário)"

        vtESTipoLotacao(9).CodTipo = 9
        vtESTipoLotacao(9).DenTipo = "09-Empresa Contratante de Avulsos não Portuários através do Sindicato (CNPJ Contratante)"

        vtESTipoLotacao(10).CodTipo = 10
        vtESTipoLotacao(10).DenTipo = "10-Embarcação Inscrita no Registro Especial Brasileiro (REB)"

        vtESTipoLotacao(11).CodTipo = 11
        vtESTipoLotacao(11).DenTipo = "11-Setor, Departamento, etc. FPAS/Terc. diferente FPAS/Terc. Principal do Estabelecimento."

        vtESTipoLotacao(12).CodTipo = 21
        vtESTipoLotacao(12).DenTipo = "21-Escritório, Consultório, etc. - Pessoa Física (CAEPF do Estabelecimento de PF)"

        vtESTipoLotacao(13).CodTipo = 22
        vtESTipoLotacao(13).DenTipo = "22-Obra Própria - Pessoa Física (CNO da Obra)"

        vtESTipoLotacao(14).CodTipo = 23
        vtESTipoLotacao(14).DenTipo = "23-Estabelecimento Rural - Pessoa Física (CAEPF do Estabelecimento Rural)"

        vtESTipoLotacao(15).CodTipo = 24
        vtESTipoLotacao(15).DenTipo = "24-Residência/Outros do Empregador Doméstico"

        vtESTipoLotacao(16).CodTipo = 90
        vtESTipoLotacao(16).DenTipo = "90-Lotação fora do País"

        vtESTipoLotacao(17).CodTipo = 91
        vtESTipoLotacao(17).DenTipo = "Atividades desenvolvidas por trabalhador estrangeiro vinculado a Regime de Previdência Social Estrangeiro"


        ' Indices 0 to 10 exist, but only 1 to 4 are filled; in these entries the position matches
        ' CodTipo.
        ReDim vtESTipoInscricao(10)
        vtESTipoInscricao(1).CodTipo = 1
        vtESTipoInscricao(1).DenTipo = "1-CNPJ"

        vtESTipoInscricao(2).CodTipo = 2
        vtESTipoInscricao(2).DenTipo = "2-CPF"

        vtESTipoInscricao(3).CodTipo = 3
        vtESTipoInscricao(3).DenTipo = "3-CAEPF"

        vtESTipoInscricao(4).CodTipo = 4
        vtESTipoInscricao(4).DenTipo = "4-CNO"


        ' The grid is built only after the lookup arrays are filled, and field sizes are set after
        ' the fields are locked.
        Call sMontaGrid()
        Call sBloqueiaCampos(True)

        Call sDefineTamCampo()

        ' The competence default is the year followed by the two-digit month; the "0#" format
        ' turns month 3 into "03", giving a six-character yyyymm string.
        Me.txeCompet.Text = Year(Today) & VBLibrary.VB6Methods.Format6(Month(Today), "0#")


    End Sub

End Class
