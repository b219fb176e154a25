Imports VB = Microsoft.VisualBasic
Imports VBRUN = VBLibrary.VBRUN
Imports ADODB
Imports VBLibrary.VB6Methods
Imports VBLibrary.VB6SpecialMethods

Partial Friend Class f77ESOS1050TabHorarios
  Inherits VBLibrary.VB6Form

  ' Caixa de Texto - Campos de Horário - Controle de Manipulação Individual

  Private Sub CRTBAR1_Clicado(ByVal Button As VBLibrary.VB6Button) Handles CRTBAR1.Clicado
    On Error GoTo TrataErro

    ' Audit suffix filled only when an edit changes the receipt number.
    Dim lsRecibo As String = ""

    Select Case Button.Key
      Case "SAI"
        Me.Close()
        Exit Sub

      Case "EDITA"
        sBloqueiaCampos(False)
        CRTBAR1.CR_SetBarra("2211100")
        ' Editing a record clears the generation flag, so a later delete targets only this record.
        iExclGeracao = False


      Case "CANCELA"
        Call sLimpaCampos()
        sBloqueiaCampos(True)
        CRTBAR1.CR_SetBarra("2222200")

      Case "SALVA"
        ' Saving needs the write privilege for the Horario privilege set read in Form_Load.
        If Not CR_f76ChecaUsrPriv(lsUsrPrivInd, CRSegMgr80.crEnumPrivilegios.prPrivGravar, 0) Then Exit Sub

        ' The collective option saves by generation date and time instead of the single record in
        ' the fields.
        If optAlteracao(1).Value = True Then
          Call fSalvaColetivoEventosTabela(ByVal6(txCampo(0).Text), ByVal6(txCampo(1).Text))
        Else
          With oEsoS1050

            .DataGeracao = txCampo(0).Text
            .HoraGeracao = txCampo(1).Text
            .CodEmpresa = txCampo(2).Text
            .NroFilial = txCampo(3).Text
            .IndExportacao = txCampo(6).Text
            .Exportado = txCampo(7).Text
            .Evento = txCampo(8).Text
            .tpInscricao = txCampo(10).Text
            .nrInscricao = txCampo(11).Text
            .codJornada = txCampo(12).Text

            ' FormattedText sends the dates with their mask literals. The grid click fills them
            ' through Text.
            .dtIniValidade = txeCampo(0).FormattedText
            .dtFimValidade = txeCampo(1).FormattedText
            .dtIniNovaValidadeAlt = txeCampo(2).FormattedText
            .dtFimNovaValidadeAlt = txeCampo(3).FormattedText

            ' A differing operation code means a new event is generated rather than the current
            ' one edited. It is stamped with today's date and time, and its receipt number is
            ' cleared.
            If .Operacao <> txCampo(5).Text Then

              ' DefaultButton2 makes No the default, so pressing Enter does not generate the
              ' event.
              If MsgBox6(" Você confirma a geração de um evento novo para a operação indicada (" & txCampo(5).Text & ") - " & "Data: " & Format6(Today, "dd/mm/yyyy", 0, 0) & "  Hora: " & Format6(TimeOfDay, "hh:mm:ss", 0, 0), MsgBoxStyle.YesNo + MsgBoxStyle.Question + MsgBoxStyle.DefaultButton2, "Evento Exclusão") = MsgBoxResult.Yes Then
                .DataGeracao = Format6(Today, "dd/mm/yyyy", 0, 0)
                .HoraGeracao = Format6(TimeOfDay, "hh:mm:ss", 0, 0)
                .Operacao = txCampo(5).Text
                .nroRecibo = ""

                ' Salva(1) inserts only when BuscaChave finds no record under the new key. Retorno
                ' is checked either way.
                If Not .BuscaChave() Then
                  ' The event id is derived from the inscription type, the inscription number and
                  ' the event code before the insert.
                  .idEvento = CR77Lib.oModObj.CR_f77GetIdEvento(.tpInscricao, .nrInscricao, ByVal6(.Evento))
                  .Salva(1)
                End If
                If .Retorno = 0 Then
                  Call oAudit.CR_Registra("S1050 HoráriosTurnos/Inclui/Data-Hora " & .DataGeracao & "-" & .HoraGeracao & " /Empresa " & .CodEmpresa & " /Filial " & .NroFilial & " /Rubrica " & .codJornada)
                  Call CmdBusca_Click()
                  CRTBAR1.CR_ClicaBotao(CRToolBar80.crEnumTBBotoes.tbLeitura)
                End If

                ' The list is reloaded whenever the user confirmed, even if the insert did not
                ' succeed.
                Call sCarregaLista()
              End If
            Else
              ' The edit path takes its key back from the fields, because the grid click may have
              ' left other values on the object.
              .DataGeracao = txCampo(0).Text
              .HoraGeracao = txCampo(1).Text
              .Operacao = txCampo(5).Text

              If .nroRecibo <> txCampo(14).Text Then lsRecibo = " *Recibo Retorno Informado: " & txCampo(14).Text Else lsRecibo = ""
              .nroRecibo = txCampo(14).Text

              .BuscaChave()
              .Salva(2)
              If .Retorno = 0 Then
                Call oAudit.CR_Registra("S1050 HoráriosTurnos/Edita/Data-Hora " & .DataGeracao & "-" & .HoraGeracao & " /Empresa " & .CodEmpresa & " /Filial " & .NroFilial & " /Rubrica " & .codJornada & lsRecibo)
                Call CmdBusca_Click()
                CRTBAR1.CR_ClicaBotao(CRToolBar80.crEnumTBBotoes.tbLeitura)
              End If
            End If
          End With
        End If

      Case "EXCLUI"
        If Not CR_f76ChecaUsrPriv(lsUsrPrivInd, CRSegMgr80.crEnumPrivilegios.prPrivExcluir, 0) Then Exit Sub

        ' iExclGeracao picks the scope. True deletes the whole generation chosen in lstLista.
        ' False deletes only the record shown in the fields.
        If Not iExclGeracao Then
          If oErr.CR_Msg(CRErro80.crEnumVBMsgBox.msgCritico, 292, "Exclusão") <> MsgBoxResult.Yes Then Exit Select
        Else
          If MsgBox6(" Você confirma a exclusão de toda geração " & "Data: " & VB.Left(lstLista.Text, 10) & "  Hora: " & VB.Mid(lstLista.Text, 14, 8), MsgBoxStyle.YesNo + MsgBoxStyle.Question + MsgBoxStyle.DefaultButton2, "Exclusão") <> MsgBoxResult.Yes Then Exit Select
        End If

        ' The hourglass is reset at TrataFim, which is reached both normally and after an error.
        ' Earlier Exit Sub paths run before it is set.
        Me.MousePointer = VBRUN.MousePointerConstants.vbHourglass

        With oEsoS1050
          If iExclGeracao Then
            ' The list text is read by position. The date is in characters 1 to 10, then three
            ' characters, then the time in characters 14 to 21, as in "dd/mm/yyyy - hh:mm:ss".
            .DataGeracao = VB.Left(lstLista.Text, 10)
            .HoraGeracao = VB.Mid(lstLista.Text, 14, 8)
            .CodEmpresa = HSIS.CodEmpresa
            ' For a whole generation, the branch and journey are set to 0 with the session
            ' company. The audit line records them as 0.
            .NroFilial = 0
            .codJornada = 0
          Else
            .DataGeracao = txCampo(0).Text
            .HoraGeracao = txCampo(1).Text
            .CodEmpresa = txCampo(2).Text
            .NroFilial = txCampo(3).Text
            .codJornada = txCampo(12).Text
          End If

          .Exclui()

          If .Retorno = 0 Then
            Call oAudit.CR_Registra("S1050 HoráriosTurnos/Exclui/Data-Hora " & .DataGeracao & "-" & .HoraGeracao & " /Empresa " & .CodEmpresa & " /Filial " & .NroFilial & " /Rubrica " & .codJornada)
            CRTBAR1.CR_ClicaBotao(CRToolBar80.crEnumTBBotoes.tbLeitura)
            Call sLimpaCampos()
            Call sMontaGrid()
          End If
        End With

        ' Clearing the flag after a generation delete makes the next delete ask for a single
        ' record again.
        If iExclGeracao Then
          Call sCarregaLista()
          iExclGeracao = False
          Call sMontaGrid()
        Else
          Call CmdBusca_Click()
        End If
    End Select
TrataFim:
    Me.MousePointer = VBRUN.MousePointerConstants.vbDefault

    Exit Sub
' Errors are shown and then resumed at TrataFim, so the mouse pointer is always restored.
TrataErro:
    X = oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Operação", 0)
    Resume TrataFim

  End Sub

  Private Sub Form_Load() Handles MyBase.Load
    Me.Icon = FMDI.Icon
    Me.Top = 45
    Me.Left = 45

    ' Pega o Usuário com a Expecificação de Privilégio 
    lsUsrPrivInd = P_Priv.Horario

    Call CRTBAR1.CR_MostraTitulo(HSIS.MostraTituloTBar)
    Call CRTBAR1.CR_SetBarra("2222200")


    ' Ligando o Gerenciador de Empresa ao OBJ
    With oEsoS1050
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

    With oParFil
      .BD = HSIS.BDConexao
      .TipoBanco = HSIS.BDClasse
    End With

    With oHorar
      .BDConexao = HSIS.BDConexao
      .BDClasse = HSIS.BDClasse
    End With

    With oHorarDia
      .BDConexao = HSIS.BDConexao
      .BDClasse = HSIS.BDClasse
    End With


    ' Configuração das Células do Grid
    With GridHeader
      ' The row count fills the grid's height at 230 units per row, e.g. a height of 4600 gives 20
      ' rows.
      .Rows = (GridHeader.Height / 230)

      ' There are 68 columns, 0 to 67. Width 0 hides columns 11, 27 and 67.
      .Cols = 68
      .ColWidth(0) = 1000 '09 Data
      .ColWidth(1) = 1000 '09 Hora
      .ColWidth(2) = 1000 '09 Código da Empresa
      .ColWidth(3) = 1000 '09 Número da Filial
      .ColWidth(4) = 2500 '10 Nome da Empresa
      .ColWidth(5) = 1000 '09 Código da Jornada
      .ColWidth(6) = 3000 '93 Código+Descrição da Jornada
      .ColWidth(7) = 900 '09 Código Primeira Operação
      .ColWidth(8) = 800 '09 Indicativo de Exportação
      .ColWidth(9) = 900 '09 Indicativo Exportado
      .ColWidth(10) = 800 '09 Evento Turno
      .ColWidth(11) = 0 '09 ID do Evento
      .ColWidth(12) = 4000 '09 Descrição das Jornadas
      .ColWidth(13) = 1000 '09 Tipo de inscrição
      .ColWidth(14) = 1200 '10 Número da Inscrição (CNPJ / CEI / CPF / CAEPF ...)
      .ColWidth(15) = 1000 '09 Data Inicial da Validade
      .ColWidth(16) = 1800 '21 Data Final da Validade
      .ColWidth(17) = 800 '09 Digito da Jornada
      .ColWidth(18) = 1600 '18 Identificador da Jornada Movel
      .ColWidth(19) = 1400 '13 Identificador da Jornada Diaria
      .ColWidth(20) = 1200 '10 Identificador da Jornada Fixa
      .ColWidth(21) = 1000 '09 Código da Jornada Repetida
      .ColWidth(22) = 3000 '09 Repetição da Jornada

      .ColWidth(23) = 1500 '13 Código do Intervalo
      .ColWidth(24) = 1500 '10 Intervalo 1 Hora Inicial 
      .ColWidth(25) = 1600 '10 Intervalo 1 Hora Final
      .ColWidth(26) = 1500 '09 Intervalo 2 Hora Inicial 
      .ColWidth(27) = 0 '09 Identificador de Extensão
      .ColWidth(28) = 1500 '13 Intervalo 2 Hora Final
      .ColWidth(29) = 1500 '13 Intervalo 3 Hora Inicial
      .ColWidth(30) = 1500 '13 Intervalo 3 Hora Final
      .ColWidth(31) = 1500 '13 Intervalo 4 Hora Inicial
      .ColWidth(32) = 2500 '13 Intervalo 4 Hora Final

      .ColWidth(33) = 1500 '13 Dia da Semana
      .ColWidth(34) = 1500 '14 Intervalo 1 Hora Inicial 
      .ColWidth(35) = 1500 '15 Intervalo 1 Hora Final 
      .ColWidth(36) = 2500 '13 Intervalo 2 Hora Inicial
      .ColWidth(37) = 1500 '13 Intervalo 2 Hora Final
      .ColWidth(38) = 1500 '15 Intervalo 3 Hora Inicial
      .ColWidth(39) = 1500 '10 Intervalo 3 Hora Final 
      .ColWidth(40) = 2500 '13 Intervalo 4 Hora Inicial
      .ColWidth(41) = 1500 '13 Intervalo 4 Hora Final
      .ColWidth(42) = 1500 '13 Intervalo 5 Hora Inicial
      .ColWidth(43) = 1500 '10 Intervalo 5 Hora Final 
      .ColWidth(44) = 2500 '13 Intervalo 6 Hora Inicial
      .ColWidth(45) = 1500 '13 Intervalo 6 Hora Final
      .ColWidth(46) = 1500 '13 Intervalo 7 Hora Inicial
      .ColWidth(47) = 1500 '10 Intervalo 7 Hora Final 
      .ColWidth(48) = 2500 '13 Intervalo 8 Hora Inicial
      .ColWidth(49) = 1500 '13 Intervalo 8 Hora Final
      .ColWidth(50) = 1500 '13 Intervalo 1 Hora Inicial
      .ColWidth(51) = 1500 '10 Intervalo 1 Hora Final 
      .ColWidth(52) = 2500 '13 Intervalo 2 Hora Inicial
      .ColWidth(53) = 1500 '13 Intervalo 2 Hora Final
      .ColWidth(54) = 1500 '13 Intervalo 3 Hora Inicial
      .ColWidth(55) = 1500 '10 Intervalo 3 Hora Final 
      .ColWidth(56) = 2500 '13 Intervalo 4 Hora Inicial
      .ColWidth(57) = 1500 '13 Intervalo 4 Hora Final
      .ColWidth(58) = 1500 '13 Intervalo 5 Hora Inicial
      .ColWidth(59) = 1500 '10 Intervalo 5 Hora Final
      .ColWidth(60) = 2500 '13 Intervalo 6 Hora Inicial
      .ColWidth(61) = 1500 '13 Intervalo 6 Hora Final
      .ColWidth(62) = 1500 '13 Intervalo 7 Hora Inicial
      .ColWidth(63) = 1500 '10 Intervalo 7 Hora Final
      .ColWidth(64) = 4000 '13 Intervalo 8 Hora Inicial
      .ColWidth(65) = 1500 '13 Intervalo 8 Hora Final
      .ColWidth(66) = 1500 '14 Data Retorno
      .ColWidth(67) = 0    '15 Número do Recibo de Retorno

      .FixedAlignment(0) = 4
      .FixedAlignment(1) = 4
      .FixedAlignment(2) = 4
      .FixedAlignment(3) = 4
      .FixedAlignment(4) = 4
      .FixedAlignment(5) = 4
      .FixedAlignment(6) = 4
      .FixedAlignment(7) = 4
      .FixedAlignment(8) = 4
      .FixedAlignment(9) = 4

      .FixedAlignment(10) = 4
      .FixedAlignment(11) = 4
      .FixedAlignment(12) = 4
      .FixedAlignment(13) = 4
      .FixedAlignment(14) = 4
      .FixedAlignment(15) = 4
      .FixedAlignment(16) = 4
      .FixedAlignment(17) = 4
      .FixedAlignment(18) = 4
      .FixedAlignment(19) = 4

      .FixedAlignment(20) = 4
      .FixedAlignment(21) = 4
      .FixedAlignment(22) = 4
      .FixedAlignment(23) = 4
      .FixedAlignment(24) = 4
      .FixedAlignment(25) = 4
      .FixedAlignment(26) = 4
      .FixedAlignment(27) = 4
      .FixedAlignment(28) = 4
      .FixedAlignment(29) = 4

      .FixedAlignment(30) = 4
      .FixedAlignment(31) = 4
      .FixedAlignment(32) = 4
      .FixedAlignment(33) = 4
      .FixedAlignment(34) = 4
      .FixedAlignment(35) = 4
      .FixedAlignment(36) = 4
      .FixedAlignment(37) = 4
      .FixedAlignment(38) = 4
      .FixedAlignment(39) = 4

      .FixedAlignment(40) = 4
      .FixedAlignment(41) = 4
      .FixedAlignment(42) = 4
      .FixedAlignment(43) = 4
      .FixedAlignment(44) = 4
      .FixedAlignment(45) = 4
      .FixedAlignment(46) = 4
      .FixedAlignment(47) = 4
      .FixedAlignment(48) = 4
      .FixedAlignment(49) = 4

      .FixedAlignment(50) = 4
      .FixedAlignment(51) = 4
      .FixedAlignment(52) = 4
      .FixedAlignment(53) = 4
      .FixedAlignment(54) = 4
      .FixedAlignment(55) = 4
      .FixedAlignment(56) = 4
      .FixedAlignment(57) = 4
      .FixedAlignment(58) = 4
      .FixedAlignment(59) = 4

      .FixedAlignment(60) = 4
      .FixedAlignment(61) = 4
      .FixedAlignment(62) = 4
      .FixedAlignment(63) = 4
      .FixedAlignment(64) = 4
      .FixedAlignment(65) = 4
      .FixedAlignment(66) = 4
      .FixedAlignment(67) = 4

    End With

    ' The grid is built and the fields locked before the competence is set.
    Call sMontaGrid()
    Call sBloqueiaCampos(True)

    Call sDefineTamCampo()

    ' The competence defaults to the current four-digit year followed by the two-digit month, e.g.
    ' month 3 gives "03".
    txeCompet.Text = CStr(Year(Today)) & Format6(Month(Today), "0#", 0, 0)


  End Sub
  ' Mostra o Header
  Private Sub GridHeader_Click() Handles GridHeader.Click
    'Controle de Erros
    On Error GoTo TrataErro

    ' An empty first cell marks a blank row. Clicking it returns the toolbar to read mode without
    ' loading anything.
    If GridHeader.TextMatrix(GridHeader.RowSel, 0) = "" Then
      GridHeader.Col = 0
      CRTBAR1.CR_ClicaBotao(CRToolBar80.crEnumTBBotoes.tbLeitura)
      Exit Sub
    End If

    With oEsoS1050
      .DataGeracao = GridHeader.TextMatrix(GridHeader.RowSel, 0)
      .HoraGeracao = GridHeader.TextMatrix(GridHeader.RowSel, 1)
      .CodEmpresa = GridHeader.TextMatrix(GridHeader.RowSel, 2)
      .NroFilial = GridHeader.TextMatrix(GridHeader.RowSel, 3)
      .codJornada = GridHeader.TextMatrix(GridHeader.RowSel, 5)
      .Operacao = GridHeader.TextMatrix(GridHeader.RowSel, 7)
      ' criado para fazer com que quando seja selecionado outro registro no do grid
      ' seja ricado o valor de False na flag do objeto
      ' pois quando é criado um objeto na navegacao grid nao é destruido
      ' logo não fica valorado como true ou false
      ' assim se o ultimo objeto chamdo na operação anterior é mostrado um frame grande na tela
      .TotalSet = False

      .MontaSet()

      'imprime os dados do profissional nos txCampo
      If .Retorno <> 0 Then Exit Sub

      txCampo(0).Text = .DataGeracao
      txCampo(1).Text = .HoraGeracao
      txCampo(2).Text = .CodEmpresa
      txCampo(3).Text = .NroFilial
      txCampo(4).Text = CR77Lib.oModObj.CR_f77GetNomeFilial(.CodEmpresa, .NroFilial)
      txCampo(5).Text = .Operacao
      txCampo(6).Text = .IndExportacao
      txCampo(7).Text = .Exportado
      txCampo(8).Text = .Evento
      ' Any type other than 1 is shown as "2-CPF".
      If .tpInscricao = 1 Then
        txCampo(9).Text = "1-CNPJ"
      Else
        txCampo(9).Text = "2-CPF"
      End If
      txCampo(10).Text = .tpInscricao
      txCampo(11).Text = .nrInscricao
      txCampo(12).Text = .codJornada
      txCampo(13).Text = .descJornada
      txeCampo(0).Text = .dtIniValidade
      txeCampo(1).Text = .dtFimValidade
      txeCampo(2).Text = .dtIniNovaValidadeAlt
      txeCampo(3).Text = .dtFimNovaValidadeAlt
      txCampo(14).Text = .nroRecibo

      CRTBAR1.CR_SetBarra("2122200")
    End With
TrataFim:
    ' Libera Cursor do Mouse 
    Me.MousePointer = VBRUN.MousePointerConstants.vbDefault
    Exit Sub
TrataErro:
    ' Trata Erro
    X = oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "GridHeader_Click", 0)
    Resume TrataFim
  End Sub


  ''' <summary>
  ''' A double click on a filled row opens the communication panel. It passes the trimmed text of
  ''' column 12 as CR_IdEvento, then enables editing of the record.
  ''' </summary>
  Private Sub GridHeader_DblClick() Handles GridHeader.DblClick
    With GridHeader
      .Col = 0
      If Trim(.Text) = "" Then
        CRTBAR1.CR_ClicaBotao(CRToolBar80.crEnumTBBotoes.tbLeitura)
        Exit Sub
      End If
      .Col = 12

      f77ESOPainelComunicacaoResumo.CR_IdEvento = Trim(.Text)
      ' Column 0 is restored so later reads of .Text see the date column.
      .Col = 0
      f77ESOPainelComunicacaoResumo.Show(0, Nothing)
    End With
    Call sBloqueiaCampos(False)
    CRTBAR1.CR_SetBarra("2211100")
    ' From here on, a delete targets this record, not the generation.
    iExclGeracao = False
  End Sub

  ''' <summary>
  ''' Selecting a generation clears the fields, disables export and block navigation, and resets
  ''' PosVt. It then searches and arms a whole-generation delete.
  ''' </summary>
  Private Sub lstLista_Click() Handles lstLista.Click

    Call sLimpaCampos()
    cmdExportacao.Enabled = False

    ' An empty list leaves the flag unchanged, so no generation delete is armed.
    If lstLista.ListCount > 0 Then

      PosVt = 0
      frVisualizacaoBloco.Enabled = False
      cmdAnterior.Enabled = False
      cmpProximo.Enabled = False

      Call CmdBusca_Click()
      CRTBAR1.CR_SetBarra("2212200")
      iExclGeracao = True

    End If

  End Sub

  ''' <summary>
  ''' The list reloads on every change to the competence, including each keystroke.
  ''' </summary>
  Private Sub txeCompet_Change() Handles txeCompet.Change

    Call sCarregaLista()

  End Sub

  ''' <summary>
  ''' Selecting the first 7 characters lets typing replace the competence in one go.
  ''' </summary>
  Private Sub txeCompet_GotFocus() Handles txeCompet.GotFocus
    txeCompet.SelStart = 0
    txeCompet.SelLength = 7
  End Sub

  ''' <summary>
  ''' True locks text fields 0 to 13 and disables the four date boxes. False unlocks them. Field 14,
  ''' the receipt, is not touched here.
  ''' </summary>
  Private Sub sBloqueiaCampos(ByRef pTipo As Boolean)
    Dim liIndice As Short
    For liIndice = 0 To 13
      txCampo(liIndice).Locked = pTipo
    Next liIndice

    For liIndice = 0 To 3
      txeCampo(liIndice).Enabled = Not pTipo
    Next liIndice

  End Sub


End Class
