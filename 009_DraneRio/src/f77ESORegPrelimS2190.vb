' Windows form for eSocial event S-2190 (preliminary worker admission registration) for one
' competence month. sBuscaRegPrelim fills the grid from ESO_REG_PRELIMINAR, and the user marks
' rows in column 9 with picOk. cmdEnviaEvento checks company and filial parameters, then walks
' every enabled filial and writes one ESO_CAD_TRABALHADOR row per marked record whose admission
' date falls in the month, tagged with the batch key DataChave/HoraChave. It then calls
' pGeraXML2190, which reads that same batch back, writes and signs one XML file per row, and flags
' each successful row as exported. DtInicio/DtFinal and DataChave/HoraChave are the form-level
' state these steps share.
Option Strict Off
Option Explicit On

Imports VB = Microsoft.VisualBasic
Imports VBLibrary
Imports VBLibrary.VB6Methods
Imports VBLibrary.VB6VariantMethods
Imports VBLibrary.VB6ArrayMethods
Imports VBLibrary.VB6FileMethods

''' <summary>
''' Form whose grid lists preliminary registrations and whose toolbar, edit fields and buttons drive
''' selection, generation and printing of the S-2190 batch.
''' </summary>
Friend Class f77ESORegPrelimS2190
  Inherits VB6Form

  ''' <summary>
  ''' Data object for ESO_REG_PRELIMINAR. It is used to list the month's records, load one record
  ''' for display, and set Gerado after generation.
  ''' </summary>
  Private oRegPrelim As New DraneRio.o77EsoRegPreliminar
  Private Report1 As CRRelMgr80.CRGerenciadorRelatorios
  Public oEmp As New CREmpMgr80.CRGerenciadorEmpresas
  Private oResumo As CRResMgr80.CRGerenciadorResumos
  Private oFilial As New DraneRio.o76Filial
  ''' <summary>
  ''' Target object for ESO_CAD_TRABALHADOR rows. It is reused for every record, so
  ''' pLimpaPropriedades must run before each one is filled.
  ''' </summary>
  Private oEsoS2100 As New DraneRio.o77ESOCadTrabalhador
  Private oEsoS2100Dep As New DraneRio.o77ESOCadTrabDEP
  Private oParGlo As New o77ParametroGlobalESocial
  Private oParFil As New o77ParametroFilialEsocial

  Private lfModoEdicao As Short
  ''' <summary>
  ''' True while fields are being filled by code, so the change and click handlers skip switching
  ''' the toolbar into its edited state.
  ''' </summary>
  Private lfLoading As Boolean
  Private lsUsrPrivInd As String = ""
  Private CPFFormat As String = ""
  Private CPFMask As String = ""
  Private SQL As String = ""
  ''' <summary>
  ''' First day of the competence month as "dd/mm/yyyy", set by sBuscaRegPrelim and used by
  ''' cmdEnviaEvento for the cutoff check and the admission-date filter.
  ''' </summary>
  Private DtInicio As Object
  ''' <summary>
  ''' Last day of the competence month, taken from CR_fUltimoDiaMes; it is the upper bound of the
  ''' admission-date filter and becomes DtGeracao.
  ''' </summary>
  Private DtFinal As Object
  Private sTipoEmpresa As String = ""
  Private sNrInEmpresa As String = ""
  ''' <summary>
  ''' Responsible/head filial read from company eSocial parameter 1. Its filial parameters (20, 630
  ''' and 1) drive the generation.
  ''' </summary>
  Private iFilialResp As Short

  ''' <summary>
  ''' Generation date of the current batch. Together with HoraChave it keys the ESO_CAD_TRABALHADOR
  ''' rows written by cmdEnviaEvento and read back by pGeraXML2190.
  ''' </summary>
  Private DataChave As Date
  ''' <summary>
  ''' Generation time "hh:mm:ss" of the current batch, the second half of the batch key.
  ''' </summary>
  Private HoraChave As String = ""
  ''' <summary>
  ''' Content of filial parameter 630, copied into tpAmb. The value 2 turns on the 1000-link limit
  ''' checks.
  ''' </summary>
  Private iIdentifAmbiente As String = ""
  ''' <summary>
  ''' Content of filial parameter 20. For CNPJ employers it decides whether nrInscricao gets the
  ''' full number or only its first 8 characters.
  ''' </summary>
  Private sNatJuridica As String = ""

  ''' <summary>
  ''' Turns the batch written by cmdEnviaEvento (same DataChave, HoraChave, company and event
  ''' S-2190) into XML. For each row it fills an evtAdmPrelim object, generates the file, signs it,
  ''' and updates the progress window. A row is marked Exportado = S only when both generation and
  ''' signing return 0; otherwise its idEvento and error code are added to the failure list. The
  ''' success message appears only if no row failed, because bGerou is never set back to True.
  ''' </summary>
  Private Sub pGeraXML2190()
    On Error GoTo Trata_Erro
    Dim wChave As Object
    Dim rs As ADODB.Recordset
    Dim bTexto As String = ""

    Dim oGeraXML As New HGeraXML.NS_ClsGeraXML.ClsGeraXML


    Dim iErro As Short
    Dim sArquivosNaoGerados As String = ""
    Dim iQte As Integer
    Dim dPercPro As Double
    Dim iAssinado As Short
    Dim i As Short
    Dim bGerou As Boolean = False

    Dim oAssina As New HAssinaXML.ClsAssinaXML
    Dim pSQL As String = ""

    If Not CR_f76ChecaUsrPriv(lsUsrPrivInd, CRSegMgr80.crEnumPrivilegios.crAlterar, 0) Then
      Exit Sub
    End If

    ' Reads filial parameter 630 of the responsible filial. When its content is "1", the query
    ' below adds a filter so rows already marked exported are left out; when the parameter is
    ' missing, "0" is used and no such filter applies.
    iFilialResp = CShort(Val(oModObj.CR_f77GetParamEmpESocial(HSIS.CodEmpresa, 1)))
    oParFil.FilCodEmpresa = HSIS.CodEmpresa
    oParFil.FilNroFilial = iFilialResp
    oParFil.FilNroSequencial = 630
    oParFil.MontaSet()
    If oParFil.Retorno = 0 Then
      pSQL = oParFil.FilConteudoParam
    Else
      pSQL = "0"
    End If

    'Totaliza os registros no arquivo ESO_CAD_TRABALHADOR
    iQte = ESO_ContaReg(DataChave, HoraChave, HSIS.CodEmpresa, "ESO_CAD_TRABALHADOR", pSQL)

    ' Percentage per record for the progress bar. With 4 rows, dPercPro = 25, and record i shows i
    ' * 25. With zero rows it stays 0 and only the final 100 is shown.
    If iQte <> 0 Then
      dPercPro = 100 / iQte
    End If

    bTexto = ""
    bTexto = bTexto & " SELECT * FROM ESO_CAD_TRABALHADOR "
    ' The @ and $[ ] markers are converted by oSQL.CR_Traduz into the SQL of the connected
    ' database before execution.
    bTexto = bTexto & " WHERE DataGeracao = @" & DataChave
    bTexto = bTexto & " AND HoraGeracao = $[" & HoraChave & "]"
    bTexto = bTexto & " AND CodEmpresa = $[" & HSIS.CodEmpresa & "]"
    bTexto = bTexto & " AND Evento = $[S-2190]"
    If pSQL = "1" Then
      bTexto = bTexto & " AND (Exportado Is Null OR Exportado <> $[S]) "
    End If

    If oSQL.CR_Traduz(bTexto, False) Then
      rs = HSIS.BDConexao.Execute(oSQL.CR_SQLGerado, , 0)
    Else
      iErro = oErr.CR_ExibeErros(1019, oSQL.CR_MsgErro & vbNewLine & oSQL.CR_SQLGerado, 16, "Método: MontaSet", 0)
      Exit Sub
    End If

    If Not rs.EOF Then
      bGerou = True
      i = 0
      Do While Not rs.EOF
        wChave = New HGeraXML.NS_evtAdmPrelim.eSocial
        i = i + 1

        ' Null columns become "" or 0 so that no null reaches the XML object; the dates go through
        ' ESO_Valida_Data.
        wChave.evtAdmPrelim.id = If(IsNull6(rs.Fields("idEvento").Value), "", rs.Fields("idEvento").Value)

        wChave.evtAdmPrelim.ideEvento.tpAmb = If(IsNull6(rs.Fields("tpAmb").Value), 0, rs.Fields("tpAmb").Value)
        wChave.evtAdmPrelim.ideEvento.procEmi = If(IsNull6(rs.Fields("procEmi").Value), 0, rs.Fields("procEmi").Value)
        wChave.evtAdmPrelim.ideEvento.verProc = If(IsNull6(rs.Fields("verProc").Value), "", rs.Fields("verProc").Value)

        wChave.evtAdmPrelim.ideEmpregador.tpInsc = If(IsNull6(rs.Fields("tpInscricao").Value), 0, rs.Fields("tpInscricao").Value)
        wChave.evtAdmPrelim.ideEmpregador.nrInsc = If(IsNull6(rs.Fields("nrInscricao").Value), "", rs.Fields("nrInscricao").Value)

        wChave.evtAdmPrelim.infoRegPrelim.cpfTrab = If(IsNull6(rs.Fields("cpfTrab").Value), "", rs.Fields("cpfTrab").Value)
        wChave.evtAdmPrelim.infoRegPrelim.dtNascto = If(IsNull6(rs.Fields("dtNascto").Value), Empty6, ESO_Valida_Data(rs.Fields("dtNascto").Value))
        wChave.evtAdmPrelim.infoRegPrelim.dtAdm = If(IsNull6(rs.Fields("DtAdmissao").Value), "", ESO_Valida_Data(rs.Fields("DtAdmissao").Value))

        ' The output folder comes from company parameter 4. If it is empty, generation stops at
        ' the first row and leaves the rest unprocessed.
        If gCaminhoGeraXMLeSocial = "" Then
          MsgBox6("Informe o parâmetro de empresa nº 4", 64)
          Exit Sub
        End If

        If Dir6(gCaminhoGeraXMLeSocial, FileAttribute.Directory) = "" Then
          MkDir(gCaminhoGeraXMLeSocial)
        End If

        oGeraXML.CaminhoArquivo = gCaminhoGeraXMLeSocial

        ' GerarArquivo writes the file into CaminhoArquivo. The signing call expects it there
        ' under the name S2190_<idEvento>.xml.
        iErro = oGeraXML.GerarArquivo(HGeraXML.NS_ClsGeraXML.ClsGeraXML.hTipoArquivoXSD.ESOCIAL, wChave)

        If iErro = 0 Then
          ' Signing runs only when generation returned 0, so a failed file is never signed. iErro
          ' is tested first below, so a stale iAssinado from an earlier row is never reported.
          iAssinado = oAssina.AssinarArquivo(gCaminhoGeraXMLeSocial & "S2190_" & If(IsNull6(rs.Fields("idEvento").Value), "", rs.Fields("idEvento").Value) & ".xml", vSerialCertificado, vCaminhoCertificado)
        End If

        oProgresso.CR_iTituloProcesso = "Processando... "
        oProgresso.CR_iTituloJanela = "Gerando Dados para Emissão do XML"
        oProgresso.CR_SetProgresso("Gerando envio do Evento ao Ambiente do eSocial...", i * dPercPro)

        If iErro <> 0 Then
          bGerou = False
          sArquivosNaoGerados = sArquivosNaoGerados & " " & rs.Fields("idEvento").Value & " - HGERA " & iErro
        ElseIf iAssinado <> 0 Then
          bGerou = False
          sArquivosNaoGerados = sArquivosNaoGerados & " " & rs.Fields("idEvento").Value & " - HASSINA " & iAssinado
        Else
          ' The update is keyed by the batch key plus idEvento, so only this row is flagged. When
          ' parameter 630 is "1", the flagged rows are skipped the next time this batch is read.
          bTexto = ""
          bTexto = bTexto & " UPDATE ESO_CAD_TRABALHADOR SET "
          bTexto = bTexto & " Exportado = $[S] "
          bTexto = bTexto & " WHERE DataGeracao = @" & DataChave
          bTexto = bTexto & " AND HoraGeracao = $[" & HoraChave & "]"
          bTexto = bTexto & " AND CodEmpresa = $[" & HSIS.CodEmpresa & "]"
          bTexto = bTexto & " AND Evento = $[S-2190]"
          bTexto = bTexto & " AND idEvento = $[" & rs.Fields("idEvento").Value & "]"

          If oSQL.CR_Traduz(bTexto, False) Then
            HSIS.BDConexao.Execute(oSQL.CR_SQLGerado, , -1)
          Else
            iErro = oErr.CR_ExibeErros(1019, oSQL.CR_MsgErro & vbNewLine & oSQL.CR_SQLGerado, 16, "Método: MontaSet", 0)
            Exit Sub
          End If
        End If

        rs.MoveNext()
      Loop
    End If

    oProgresso.CR_SetProgresso("Gerando envio do Evento ao Ambiente do eSocial...", 100)
    oProgresso.CR_Termina()

    DoEvents6()

    If bGerou Then
      MsgBox6("Arquivos XML gerados com sucesso em " & gCaminhoGeraXMLeSocial & " ", 64)
      ' Records that S-2190 was generated. cmdEnviaEvento checks the same event through
      ' CR_f77CtrGerEventoPrevio before starting a new generation.
      oModObj.CR_f77CtrGerEventoSet("S-2190")
    Else
      MsgBox6("ATENÇÃO - Não houve geração de arquivos XML!" & sArquivosNaoGerados, 48)
    End If

    rs.Close()
    rs = Nothing
    Exit Sub
' Errors are shown with the line number from Erl; the progress window is not closed on this path.
Trata_Erro:
    iErro = oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Exportação XML ambiente eSocial Lin.: " & Erl(), 0)
  End Sub

  ''' <summary>
  ''' Resets every property of oEsoS2100 to "" or 0 so that values from the previous worker do not
  ''' carry into the next Salva. cmdEnviaEvento calls it before filling each record, and only then
  ''' sets the fields that S-2190 uses.
  ''' </summary>
  Private Sub pLimpaPropriedades()
    With oEsoS2100

      'Abas de Busca de Dados
      .cpfTrab = ""
      .nisTrab = ""
      .CodPessoa = 0
      .chvIdentificacao = ""
      .matricula = ""
      .ESTipoCategoria = 0
      .ESTipoVinculo = 0

      'Controle da Geração
      .DtInicioIntervGeracao = ""
      .DtFinalIntervGeracao = ""
      .DtGeracao = ""
      .IndExportacao = ""
      .Exportado = ""
      .Evento = ""
      .versao = ""

      'ideEvento
      .idEvento = ""
      .indRetificacao = 0
      .nrRecibo = ""
      .tpAmb = 0
      .procEmi = 0
      .verProc = ""

      'ideEmpregador
      .tpInscricao = 0
      .nrInscricao = ""

      .nomeTrab = ""
      .dtAlteracao = ""
      .Sexo = ""
      .RacaCor = 0
      .EstadoCivil = 0
      .grauInstrucao = 0
      .dtNascto = ""
      .codMunicipioNascto = ""
      .ufNascto = ""
      .paisNascto = ""
      .paisNacionalidade = ""
      .NomeMae = ""
      .nomePai = ""

      .nrCtps = ""
      .serieCtps = ""
      .ufCtps = ""
      .nrRIC = ""
      .orgaoEmissorRIC = ""
      .dtExpedicaoRIC = ""
      .nrRG = ""
      .orgaoEmissorRG = ""
      .dtExpedicaoRG = ""
      .nrRNE = ""
      .orgaoEmissorRNE = ""
      .dtExpedicaoRNE = ""

      .nrOC = ""
      .orgaoEmissorOC = ""
      .dtExpedicaoOC = ""
      .dtValidadeOC = ""
      .nrCNH = ""
      .dtExpedicaoCNH = ""
      .ufCNH = ""
      .dtValidadeCNH = ""
      .dtPriHab = ""
      .categoriaCNH = ""


      'tpLogradouro
      .tpLogradouroEndBR = ""
      .descLogradouroEndBR = ""
      .nrLogradouroEndBR = ""
      .complementoEndBR = ""
      .bairroEndBR = ""
      .cepEndBR = ""
      .codMunicipioEndBR = ""
      .ufEndBR = ""


      .paisResidenciaEndExt = ""
      .descLogradouroEndExt = ""
      .nrLogradouroEndExt = ""
      .complementoEndExt = ""
      .bairroEndExt = ""
      .nomeCidadeEndExt = ""
      .codPostalEndExt = ""
      .dtChegadaEstrang = ""
      .classTrabEstrang = 0
      .casadoBrEstrang = ""
      .filhosBrEstrang = ""
      .defMotoraInfoDefic = ""
      .defVisualInfoDefic = ""
      .defAuditivaInfoDefic = ""
      .defMentalInfoDefic = ""
      .defIntelectualInfoDefic = ""
      .reabilitacaoInfoDefic = ""
      .ObservacaoInfoDefic = ""
      .trabAposentado = ""
      .fonePrincipalContato = ""
      .foneAlternativoContato = ""
      .emaiPrincipalContato = ""
      .emaiAlternativoContato = ""
      .tpRegimeTrab = 0
      .tpRegimePrev = 0

      'S-2190
      .nrRecINfPrelim = ""
      .DtAdmissao = ""
      .tpAdmissao = 0
      .indAdmissao = 0
      .indPrimeiroEmprego = ""
      .tpRegimeJor = 0
      .natAtividade = 0
      .mesdataBase = 0
      .cnpjSindCategProf = ""
      .optanteFGTS = 0
      .dtOpcaoFGTS = ""
      .hipLeg = 0
      .tpInscrAlocTemp = 0
      .nrInscrAlocTemp = ""
      .cpfTrabSubstituidoTemp = ""
      .matricTrabSubstituidoTemp = ""
      .indProvimEstat = 0
      .tpProvEstat = 0
      .dtNomeacaoEstat = ""
      .dtPosseEstat = ""
      .dtExercicioEstat = ""
      .CodCargo = ""
      .CodFuncao = ""

      .codCateg = ""
      .vlrSalFixo = 0
      .unidSalFixo = 0
      .descSalVariavel = ""
      .TpContrato = 0

      .dtTermino = ""

      'tpInscricaoLocal de Trabalho (0 S-1020; 1 S-1060; 2 S-2200)
      .tpInscricaoLocTrab = 0
      .nrInscricaoLocTrab = ""

      'tpLogradouro do Local de Trabalho Domicilio
      .tpLogradLocTrabDom = ""
      .dscLogradLocTrabDom = ""
      .nrLogradLocTrabDom = ""
      .complementoLocTrabDom = ""
      .bairroLocTrabDom = ""
      .cepLocTrabDom = ""
      .codMunicLocTrabDom = ""
      .ufLocTrabDom = ""

      'Trabalho Sem Vínculo
      .cpfSubstituidoDom = ""
      .matricAntDom = ""
      .dtTransfDom = ""

      'Trabalhdor Autônomo
      .qtdHorasTF = 0
      .tpJornadaTF = 0
      .dscTpJornadaTF = ""
      .codJornadaSegTFix = ""
      .codJornadaTerTFix = ""
      .codJornadaQuaTFix = ""
      .codJornadaQuiTFix = ""
      .codJornadaSexTFix = ""
      .codJornadaSabTFix = ""
      .codJornadaDomTFix = ""
      .codJornadaDiaVarTFix = ""

      'TrabSindicalizado
      .cnpjSindTrabalhador = ""

      'Evento S-2200 Admissão - Proc Judicial
      .nrProcJudAlvJud = ""

      'Empregador Origem TSVTT  S-2200 S-2300 (Transf/Cedido)
      .cnpjEmpregadorAnterior = ""
      .dtInicioVinculoEmprAnterior = ""
      .matriculaEmpregadorAnterior = ""
      .observacaoEmprAnterior = ""

      'Origem do Empregado Doméstico(TSVDS)
      .codCategOrigemTSVDS = ""
      .cnpjOrigemTSVDS = ""
      .dtAdmissaoOrigemTSVDS = ""
      .matricOrigemTSVDS = ""

      'tsvCedido Brasil
      .categOrigemCedente = ""
      .cnpjCedente = ""
      .matriculaCedente = ""
      .dtAdmissaoCedente = ""
      .infoOnusCedente = 0

      'Estágio ou Aprimoramento Estudantes TSVES
      .natEstagioTSVES = ""
      .nivEstagioTSVES = ""
      .areaAtuacaoTSVES = ""
      .nrApoliceTSVES = ""
      .vlrBolsaTSVES = 0
      .dtPrevistoTerminoTSVES = ""

      'Instituição de Ensino TSVES
      .cnpjInstEnsinoTSVES = ""
      .nomeRazaoInstEnsTSVES = ""
      .descLogradouroInstEnsTSVES = ""
      .nrLogradouroInstEnsTSVES = ""
      .bairroInstEnsTSVES = ""
      .cepInstEnsTSVES = ""
      .codMunicipioInstEnsTSVES = ""
      .ufInstEnsTSVES = ""

      'Agente Integrador TSVES
      .cnpjAgIntTSVES = ""
      .nomeRazaoAgIntTSVES = ""
      .descLogradouroAgIntTSVES = ""
      .nrLogradouroAgIntTSVES = ""
      .bairroAgIntTSVES = ""
      .cepAgIntTSVES = ""
      .codMunicipioAgIntTSVES = ""
      .ufAgIntTSVES = ""

      'StatusCoordenador TSVES
      .cpfCoordenadorTSVES = ""
      .nomeCoordenadorTSVES = ""

      'Retorno de Importação de Eventos
      .nrReciboRetorno = ""

      .dtIniAfast = ""
      .dtDeslig = ""
      .nmSoc = ""
      .infoCota = ""
      .hipLeg = 0

      .justContr = "" 'Justificativa da Suspensão de Contrato de Trabalho

      .tpInscrTomaServ = 0
      .nrInscrTomaServ = ""


      .tpPlanRP = 0
      .nrProcJud = ""
      .codCateg = ""
      .codCarreira = ""
      .dtIngrCarr = ""
    End With
  End Sub

  ''' <summary>
  ''' Fills the grid with the preliminary registrations of the competence typed as yyyymm. For
  ''' "202403", DtInicio becomes "01/03/2024" and DtFinal becomes "31/03/2024" (last day from
  ''' CR_fUltimoDiaMes). An invalid competence shows message 535 and returns focus to the field.
  ''' </summary>
  Private Sub sBuscaRegPrelim()
    On Error GoTo Trata_Erro
    Dim sMesAno As String
    Dim UltimoDia As Short
    Dim iAno As Short
    Dim iMes As Short
    Dim iCont As Short
    Dim iLinha As Short

    sMesAno = VB.Left(txeCompet.ClipText, 4) & VB.Right(txeCompet.ClipText, 2)
    If oLib.CR_fValidaCompetencia(sMesAno) <> CRLib80.crEnumValCompetencia.crCompetenciaOK Then
      oErr.CR_Msg(535, 16, "Crítica")
      txeCompet.SetFocus()
    Else

      iAno = VB.Left(txeCompet.ClipText, 4)
      iMes = VB.Right(txeCompet.ClipText, 2)

      DtInicio = Format6("01" & "/" & Format6(iMes, "0#") & "/" & CStr(iAno), "dd/mm/yyyy")
      UltimoDia = oLib.CR_fUltimoDiaMes(iMes, iAno)
      DtFinal = Format6(UltimoDia & "/" & Format6(iMes, "0#") & "/" & CStr(iAno), "dd/mm/yyyy")

      Me.MousePointer = VBRUN.MousePointerConstants.vbHourglass
      ' Setting Rows to 1 drops every data row. The grid is then padded with blank rows, the count
      ' being its height divided by 230.
      With grRegPrelim
        .Rows = 1
        .Rows = (.Height / 230)
      End With
      With oRegPrelim
        .CodEmpresa = HSIS.CodEmpresa
        .TotalSet = True
        .DtInicio = DtInicio
        .DtFinal = DtFinal
        .MontaSet(True)
        iLinha = 1
        ' Reads records with LeProximo until Retorno is nonzero. One grid row is written per
        ' record, and rows are added once the blank ones run out.
        Do While .Retorno = 0
          With grRegPrelim
            .Row = iLinha : .Col = 0
            .set_ColAlignment(0, MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom)
            .Text = oRegPrelim.Codigo
            .Col = 1
            .set_ColAlignment(1, MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom)
            .Text = oRegPrelim.NroFilial
            .Col = 2
            .set_ColAlignment(2, MSFlexGridLib.AlignmentSettings.flexAlignLeftBottom)
            .Text = oRegPrelim.NomeExtenso
            .Col = 3
            .set_ColAlignment(3, MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom)
            ' Shows the CPF masked; for example 12345678901 becomes 123.456.789-01.
            .Text = Format6(oRegPrelim.NroCPF, "000\.000\.000\-00")
            .Col = 4
            .set_ColAlignment(4, MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom)
            .Text = oRegPrelim.DtNascimento
            .Col = 5
            .set_ColAlignment(5, MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom)
            .Text = oRegPrelim.DtAdmissao
            .Col = 6
            .set_ColAlignment(6, MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom)
            ' Columns 6 to 8 show "Sim"/"Não". CmdSelTodasFolhas_Click and grRegPrelim_Click read
            ' this text to refuse selection of records already generated, admitted or disabled.
            .Text = If(oRegPrelim.Gerado = 0, "Não", "Sim")
            .Col = 7
            .set_ColAlignment(7, MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom)
            .Text = If(oRegPrelim.Admitido = 0, "Não", "Sim")
            .Col = 8
            .set_ColAlignment(8, MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom)
            .Text = If(oRegPrelim.Desabilitado = 0, "Não", "Sim")

            iLinha = iLinha + 1
            If iLinha > .Rows - 1 Then
              .Rows = iLinha + 1
            End If
          End With

          .LeProximo()
          DoEvents6()
        Loop
      End With
    End If

Sai:
    Me.MousePointer = VBRUN.MousePointerConstants.vbDefault
    Exit Sub

Trata_Erro:
    iCont = oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Exibição da Tela", 0)
    Resume Sai
  End Sub

  ''' <summary>
  ''' Edits to the filial, flags, name, CPF and dates switch the toolbar to its edited state unless
  ''' the form itself is filling the fields.
  ''' </summary>
  Private Sub cbFilial_Click() Handles cbFilial.Click
    If lfLoading Then Exit Sub
    CRTBAR1.CR_SetBarra("2221101")
  End Sub

  Private Sub chkEvtGerado_Click() Handles chkEvtGerado.Click
    If lfLoading Then Exit Sub
    CRTBAR1.CR_SetBarra("2221101")
  End Sub

  ''' <summary>
  ''' Clears the selection picture in column 9 of every row that has a code in column 0.
  ''' </summary>
  Private Sub CmdDesTodasFolhas_Click() Handles CmdDesTodasFolhas.Click
    Dim I As Short
    With grRegPrelim
      For I = 1 To .Rows - 1
        .Row = I
        .Col = 0
        If .Text <> "" Then
          .Col = 9
          .CellPicture = LoadPicture6()
        End If
      Next
    End With
  End Sub

  ''' <summary>
  ''' Generates the S-2190 rows for the records marked in the grid. It checks privilege and
  ''' selection, then reads company type, responsible filial and parameters 1 (global), 20, 630 and
  ''' 1 (filial). For every enabled filial it writes one ESO_CAD_TRABALHADOR row per selected record
  ''' admitted within the competence month and sets Gerado on the registration. It finishes by
  ''' writing the log summary and calling pGeraXML2190 for the same batch key.
  ''' </summary>
  Private Sub cmdEnviaEvento_Click() Handles cmdEnviaEvento.Click
    On Error GoTo Trata_Erro
    Dim iCont As Short
    Dim rsFilial As ADODB.Recordset
    Dim Ok As Short
    Dim UltimoDia As Short
    Dim iAno As Short
    Dim iMes As Short
    Dim iContSel As Short
    Dim vSel() As Integer
    Dim ii As Short
    Dim iCont2 As Integer
    Dim pcTotal As Double
    Dim bHouveAlt As Boolean
    Dim iContSlctIdEvt As Integer
    Dim sHistorico As String = ""
    Dim iNaPrta As Short
    Dim sSQL As String = ""
    Dim sNrRecibo As String = ""
    Dim DtAdmissao As Object

    Dim DtFin As Object
    Dim iPreencher As Integer
    Dim dtTStmp As Object
    Dim InscAmb As Integer
    Dim vQtdeVinc As Integer
    Dim sMsg As String = ""

    If Not CR_f76ChecaUsrPriv(lsUsrPrivInd, CRSegMgr80.crEnumPrivilegios.crAlterar, 0) Then
      Exit Sub
    End If

    ' First pass counts the rows marked with picOk in column 9, so an empty selection stops before
    ' any setup work.
    With grRegPrelim
      iContSel = 0
      For ii = 1 To .Rows - 1
        .Row = ii
        .Col = 9
        If .CellPicture Is picOk.Picture Then
          iContSel = iContSel + 1
        End If
      Next ii
      If iContSel = 0 Then
        MsgBox6("Não há registros selecionados para envio ao eSocial!", MsgBoxStyle.Critical, "Crítica")
        Exit Sub
      End If

      ' vSel is filled from index 1. For example, codes 15 and 27 give vSel(1)=15 and vSel(2)=27,
      ' with index 0 unused; UBound6 then equals the number of selected records. Only the last 10
      ' characters of the code cell are used.
      ReDim Preserve vSel(0)
      iCont = 0
      For ii = 1 To .Rows - 1
        .Row = ii
        .Col = 9
        If .CellPicture Is picOk.Picture Then
          iCont = iCont + 1
          .Col = 0
          ReDim Preserve vSel(iCont)
          vSel(iCont) = Val(VB.Right(.Text, 10))
        End If
      Next ii
    End With

    iContSlctIdEvt = 0
    ' Stops if CR_f77CtrGerEventoPrevio reports a condition for S-2190 that blocks generation.
    If oModObj.CR_f77CtrGerEventoPrevio("S-2190") Then
      GoTo Fim
    End If

    If iNaPrta Then FileClose6(iNaPrta)
    oResumo = Nothing
    oResumo = New CRResMgr80.CRGerenciadorResumos
    ' The summary is written to HSIS.DiretorioTemp as Log_S2190_ plus the station number padded to
    ' 4 digits. For station 7, the file is Log_S2190_0007.txt.
    With oResumo
      .CR_DirTemp = HSIS.DiretorioTemp
      .CR_NomeArquivo = "Log_S2190_"
      .CR_Formato = CRResMgr80.crEnumRESNomeArquivo.CRENSufixoNroEstacao
      .CR_NroEstacao = HSIS.NroEstacao
      .CR_Titulo = "Resumo de Geração do Evento S-2190"
      .CR_GravaTexto(HSIS.CodEmpresa & " - " & HSIS.NomeEmpresa)
      .CR_GravaTexto("Data Corrente: " & Today)
      .CR_GravaTexto("Hora Corrente: " & TimeOfDay)
      .CR_GravaTexto("Arquivo: " & HSIS.DiretorioTemp & "Log_S2190_" & VB.Right("0000" & HSIS.NroEstacao, 4) & ".txt")
      sHistorico = "----------------------------------------------------------------------------------------------------------------------------------------------------"
      .CR_GravaTexto(sHistorico)
      .CR_GravaTexto(" ")
    End With
    Me.MousePointer = VBRUN.MousePointerConstants.vbHourglass

    ' Lets at least one second pass before the batch timestamp is taken. The Timer6() < t test
    ' ends the wait if the seconds-since-midnight counter wraps around.
    Dim t As Double = Timer6()
    Do Until Timer6() > t + 1 OrElse Timer6() < t
      'espera um tempinho =]
      System.Threading.Thread.Sleep(50)
    Loop

    Ok = 0
    ' DataChave and HoraChave are fixed once here and written into every row of this run;
    ' pGeraXML2190 selects by exactly these two values.
    DataChave = Format6(Today, "dd/mm/yyyy")
    HoraChave = Format6(TimeOfDay, "hh:mm:ss")

    DtFin = DtFinal

    iAno = Year(DtFin)
    iMes = Month(DtFin)
    UltimoDia = oLib.CR_fUltimoDiaMes(iMes, iAno)

    DtFin = Format6(Format6(UltimoDia, "0#") & "/" & Format6(iMes, "0#") & "/" & CStr(iAno), "dd/mm/yyyy")

    With oProgresso
      .CR_iAtivaGlobal = False
      .CR_iPermiteInterromper = False
      .CR_iTituloJanela = "Admissão de Trabalhador - Registro Preliminar (S-2190)"
      .CR_iTituloProcesso = "Processando..."
      Ok = .CR_SetProgresso("", 0)
    End With

    With oEmp
      .CR_CodEmpresa = HSIS.CodEmpresa
      .CR_TotalSet = False
      .CR_BuscaEmpresas()

      If .CR_Retorno <> 0 Then
        GoTo Fim
      End If

      sTipoEmpresa = .CR_TipoEmpresa
    End With

    ' Without the responsible filial (company eSocial parameter 1) there is nothing to read filial
    ' parameters from, so the run stops before the button is disabled.
    iFilialResp = CShort(Val(oModObj.CR_f77GetParamEmpESocial(HSIS.CodEmpresa, 1)))
    If iFilialResp = 0 Then
      MsgBox6("Defina a filial matriz/empregador em Parâmetros de Empresa eSocial (parâmetro nro. 1)!", MsgBoxStyle.Critical, "Crítica")
      GoTo Fim
    End If
    cmdEnviaEvento.Enabled = False

    'Seleciona Filial Respons/Matriz
    With oFilial
      .CodEmpresa = HSIS.CodEmpresa
      .NroFilial = iFilialResp
      .Habilitado = 9
      .TotalSet = False
      .MontaSet()

      If .Retorno = 0 Then
        ' Company type 1 takes the full CGC of the responsible filial as the employer number; any
        ' other type takes its CPF.
        If Val(sTipoEmpresa) = 1 Then
          sNrInEmpresa = oFilial.CGCCompleto
        Else
          sNrInEmpresa = oFilial.CPFNumero
        End If
      End If
    End With

    'Buscar parametro global de inscricao
    'Tem parametro de Empregador Cadastrado no Evento S-1005?
    With oParGlo
      .GloNroSequencial = 1
      .TotalSet = False
      .MontaSet()
      If .Retorno = 0 Then
        'Parametro Global 1 - Empresa não Participa da Cadeia do RFB(0- Não/Desabilitar-Inscr.Trabalhador na bse de Testes 1- Sim/Habilita-Inscr.Trabalhador na bse de Testes)
        InscAmb = Val(.GloConteudoParam)
      End If
    End With

    'Buscar Tipo Inscrição Empregador/Natureza Jurídica  em Parâmetro de Filial(1- CNPJ 2- CPF)
    oParFil.FilCodEmpresa = HSIS.CodEmpresa
    oParFil.FilNroFilial = iFilialResp
    oParFil.FilNroSequencial = 20
    oParFil.MontaSet()
    If oParFil.Retorno = 0 Then
      sNatJuridica = oParFil.FilConteudoParam
    End If

    'Buscar Identificador de Ambiente do Parâmetro de Filial
    oParFil.FilCodEmpresa = HSIS.CodEmpresa
    oParFil.FilNroFilial = iFilialResp
    oParFil.FilNroSequencial = 630
    oParFil.MontaSet()
    If oParFil.Retorno = 0 Then
      iIdentifAmbiente = oParFil.FilConteudoParam
    Else
      MsgBox6("Informe o parametro de Filial nº 630", MsgBoxStyle.Information)
      GoTo Fim

    End If

    'Buscar Data Corte do Parametro de Filial
    oParFil.FilCodEmpresa = HSIS.CodEmpresa
    oParFil.FilNroFilial = iFilialResp
    oParFil.FilNroSequencial = 1
    oParFil.MontaSet()
    If oParFil.Retorno = 0 Then
      dtTStmp = oParFil.FilConteudoParam
      ' The cutoff parameter is read as year in the first 4 characters and month in the last 2,
      ' with the day fixed at 01. For example, "202301" becomes "01/01/2023".
      iAno = VB.Left(dtTStmp, 4)
      iMes = VB.Right(dtTStmp, 2)
      UltimoDia = "01"

      dtTStmp = Format6(Format6(UltimoDia, "0#") & "/" & Format6(iMes, "0#") & "/" & CStr(iAno), "dd/mm/yyyy")
    End If

    'Verifica a Data de Corte Informada no Parâmetro de Filial
    If IsDate6(DtInicio) Then
      'Faz validação da Data de Corte se DtInicio for menor entao erro.
      If Format6(DtInicio, "yyyy/mm/dd") < Format6(dtTStmp, "yyyy/mm/dd") Then
        MsgBox6("ATENÇÃO - O Evento S-2190 não pode ser gerado com data inferior a " & dtTStmp & "!", MsgBoxStyle.Critical, "Crítica")
        GoTo Fim
      End If
    End If

    ' When parameter 630 is 2 (the restricted test base named in the message), the run stops if
    ' the company already has 1000 or more links; the count is also used below.
    If Val(iIdentifAmbiente) = 2 Then
      bHouveAlt = oModObj.CR_f77GetNroVinculos(HSIS.CodEmpresa, vQtdeVinc)

      If vQtdeVinc >= 1000 Then
        sMsg = "Já constam na base de testes do ambiente restrito 1000 vínculos, não sendo possível admitir mais "
        sMsg = sMsg & " nenhum, a menos que vínculos sejam desligados."
        MsgBox6(sMsg, vbInformation, "Admissão")
        GoTo Fim
      End If
    End If

    'Efetua a GERAÇÂO dos Eventos de Entrada preliminar por loop nas Filiais Habilitadas do Grupo
    With oFilial
      .CodEmpresa = HSIS.CodEmpresa
      .Habilitado = 9
      .TotalSet = True
      .MontaSet()
      iCont2 = 0
      Do While .Retorno = 0
        iCont2 = iCont2 + 1
        .LeProximo()
      Loop

      If iCont2 Then
        pcTotal = 100 / iCont2
        iPreencher = 0
      End If

      iCont2 = 0
      With oFilial
        .CodEmpresa = HSIS.CodEmpresa
        .Habilitado = 9
        .TotalSet = True
        .MontaSet()
        Do While .Retorno = 0
          'Buscar todos os entregues ativados do mesmo empregado onde a data de entrega
          '"Ou Data de Admissão" esteja enter inicio e fim.
          sSQL = "SELECT * FROM ESO_REG_PRELIMINAR"
          sSQL = sSQL & " WHERE "
          sSQL = sSQL & " CodEmpresa = '" & .CodEmpresa & "'"
          sSQL = sSQL & " AND NroFilial = " & .NroFilial

          ' Builds the IN list from vSel. With {15, 27}, the result is "AND Codigo In (15,27)".
          For ii = 1 To UBound6(vSel, 1)
            If ii = 1 Then
              sSQL = sSQL & " AND Codigo In (" & vSel(ii)
            Else
              sSQL = sSQL & "," & vSel(ii)
            End If
          Next ii
          sSQL = sSQL & ")"
          sSQL = sSQL & " ORDER BY Codigo ASC"

          rsFilial = HSIS.BDConexao.Execute(sSQL, , 0)

          If rsFilial.EOF Then GoTo vaiEnd
          While Not rsFilial.EOF

            ' Each generated link adds 1 to the count. On the first one past 1000, Exit Do leaves
            ' the filial loop, but the log summary and pGeraXML2190 still run for the rows already
            ' written.
            If Val(iIdentifAmbiente) = 2 Then
              vQtdeVinc = vQtdeVinc + 1
              If vQtdeVinc > 1000 Then
                sMsg = "Já constam na base de testes do ambiente restrito 1000 vínculos, não sendo possível carregar mais "
                sMsg = sMsg & " nenhum, a menos que vínculos sejam desligados."
                MsgBox6(sMsg, vbInformation, "Inclusão de Vínculos")
                Exit Do
              End If
            End If

            ' iCont2 counts every selected row read, including those skipped below for their
            ' admission date. It is compared with the selection size to stop the filial loop
            ' early.
            iCont2 = iCont2 + 1
            DoEvents6()

            '     DtAdmissao
            DtAdmissao = rsFilial.Fields("DtAdmissao").Value

            ' Only admissions from DtInicio to DtFinal inclusive are generated, compared as
            ' "yyyy/mm/dd" strings. Other selected records are left untouched, and Gerado stays 0.
            If Format6(DtAdmissao, "yyyy/mm/dd") < Format6(DtInicio, "yyyy/mm/dd") Or Format6(DtAdmissao, "yyyy/mm/dd") > Format6(DtFinal, "yyyy/mm/dd") Then
              GoTo vai_Proximo
            End If

            With oEsoS2100
              Call pLimpaPropriedades()
              .DataGeracao = DataChave
              .HoraGeracao = HoraChave
              .CodEmpresa = oFilial.CodEmpresa
              .NroFilial = oFilial.NroFilial
              .cpfTrab = rsFilial.Fields("NroCPF").Value
              .CodPessoa = rsFilial.Fields("Codigo").Value
              ' The identification key is the registration code with "_1" appended; for example,
              ' code 15 gives "15_1".
              .chvIdentificacao = rsFilial.Fields("Codigo").Value & "_1"
              .matricula = 0
              .ESTipoCategoria = 0
              .ESTipoVinculo = 0
              .DtInicioIntervGeracao = DtInicio
              .DtFinalIntervGeracao = DtFinal
              .DtGeracao = DtFinal
              .IndExportacao = "S"
              .Exportado = ""

              .Evento = "S-2190"
              .versao = ""
              .cadIni = "N"
              'Esta rotina busca nrRecibo caso seja retificação
              bHouveAlt = .BuscaRetificacao(sNrRecibo, "")
              If bHouveAlt Then
                .indRetificacao = 2
                .nrRecibo = sNrRecibo
              Else
                .indRetificacao = 1
                .nrRecibo = ""
              End If

              .tpAmb = iIdentifAmbiente
              .procEmi = 1
              .verProc = "Mitadex_" & HSIS.VERSAO

              .tpInscricao = Val(sTipoEmpresa) '1 - CNPJ 2 - CPF
              ' For a CNPJ employer, the natureza jurídica codes 1015, 1040, 1074 and 1163 keep
              ' the full number; any other code keeps only the first 8 characters.
              If .tpInscricao = 1 Then
                'Select Case do Evento S-1005
                Select Case sNatJuridica
                  Case 1015, 1040, 1074, 1163
                    .nrInscricao = sNrInEmpresa
                  Case Else
                    .nrInscricao = VB.Left(sNrInEmpresa, 8)
                End Select

              Else
                .nrInscricao = sNrInEmpresa
              End If

              ' The worker name is passed through ESO_Valida_Texto with a limit of 70.
              .nomeTrab = ESO_Valida_Texto(VB6SpecialMethods.ByVal6(rsFilial.Fields("NomeExtenso").Value), 70)
              .dtNascto = rsFilial.Fields("DtNascimento").Value
              .DtAdmissao = rsFilial.Fields("DtAdmissao").Value

              .cadIni = "N"
              ' ExcluiVinc and BuscaChave run before idEvento is requested from CR_f77GetIdEvento,
              ' and only then is the row saved with Salva(1). iContSlctIdEvt counts the rows
              ' saved, and that total goes into the log.
              .ExcluiVinc()
              .BuscaChave()
              .idEvento = oModObj.CR_f77GetIdEvento(Val(sTipoEmpresa), .nrInscricao, VB6SpecialMethods.ByVal6(.Evento))
              iContSlctIdEvt = iContSlctIdEvt + 1
              .nrReciboRetorno = ""
              .Salva(1)
            End With

            ' Sets Gerado = 1 on the registration, so the grid shows "Sim" in column 6 after a
            ' reload and selection of that record is refused.
            With oRegPrelim
              .Codigo = rsFilial.Fields("Codigo").Value
              .TotalSet = False
              .MontaSet(False)
              If .Retorno = 0 Then
                .Gerado = 1
                .BuscaChave()
                .Salva(2)
              End If
            End With

vai_Proximo:

            rsFilial.MoveNext()

          End While
vaiEnd:
          rsFilial.Close()
          rsFilial = Nothing
          iPreencher = iPreencher + 1
          oProgresso.CR_iTituloProcesso = "Processando ...Filial: " & oFilial.NroFilial
          oProgresso.CR_SetProgresso("Admissões Preliminares (S-2190)...", CType(iPreencher * pcTotal, Short))
          ' Once as many rows have been read as were selected, the remaining filials are skipped
          ' and the bar jumps to 100.
          If iCont2 <> 0 And iCont2 = UBound6(vSel, 1) Then
            oProgresso.CR_SetProgresso("Admissões Preliminares (S-2190)...", 100)
            Exit Do
          End If

          .LeProximo()

          DoEvents6()
        Loop
      End With

      If iContSlctIdEvt Then
        oResumo.CR_GravaTexto("Geração " & DataChave & " - " & HoraChave)
        oResumo.CR_GravaTexto(" ")
      End If

      oResumo.CR_GravaTexto("Total de Registros Processados...........: " & iContSlctIdEvt)
      oResumo.CR_GravaTexto(" ")
      oResumo.CR_GravaTexto("FIM DA GERAÇÃO DO ARQUIVO " & Today & " - " & TimeOfDay)
      oResumo.CR_ExibeResumo(True)
      If iNaPrta Then FileClose6(iNaPrta)
      oResumo = Nothing

      ' Runs within the same click, so the XML step sees the DataChave and HoraChave that were
      ' just written.
      pGeraXML2190()

    End With

' Every exit after setup passes through here, which closes any open recordset and the progress
' window and re-enables the send button.
Fim:

    If Not rsFilial Is Nothing Then
      If rsFilial.State <> ADODB.ObjectStateEnum.adStateClosed Then rsFilial.Close()
      rsFilial = Nothing
    End If

    oProgresso.CR_Termina()

    cmdEnviaEvento.Enabled = True

Sai:
    Me.MousePointer = VBRUN.MousePointerConstants.vbDefault
    Exit Sub

' Errors are reported with their line and then continue at Fim, so the cleanup still runs.
Trata_Erro:
    iCont = oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "S-2190 Admissões Preliminares Lin.: " & Erl(), 0)
    Resume Fim
    Resume
  End Sub

  ''' <summary>
  ''' Marks every row that has a code, then removes the mark again from rows showing "Sim" in
  ''' Evt.Gerado, Admitido or Desabilitado, leaving only rows that can still be sent.
  ''' </summary>
  Private Sub CmdSelTodasFolhas_Click() Handles CmdSelTodasFolhas.Click
    Dim I As Short
    With grRegPrelim
      For I = 1 To .Rows - 1
        .Row = I
        .Col = 0
        If .Text <> "" Then
          .Col = 9
          .CellPicture = picOk.Picture

          .Col = 6
          If .Text = "Sim" Then
            .Col = 9
            .CellPicture = LoadPicture6()
          End If
          .Col = 7
          If .Text = "Sim" Then
            .Col = 9
            .CellPicture = LoadPicture6()
          End If
          .Col = 8
          If .Text = "Sim" Then
            .Col = 9
            .CellPicture = LoadPicture6()
          End If


        End If
      Next
    End With
  End Sub

  ''' <summary>
  ''' Binds every data object to the shared connection, loads the filial combo, and builds the
  ''' 10-column grid. It then sets the competence to the current year and month; that assignment
  ''' raises txeCompet_Change, which loads the grid when the clip text has 6 characters.
  ''' </summary>
  Private Sub Form_Load() Handles MyBase.Load
    On Error GoTo Trata_Erro
    Dim iCont As Short

    Me.Left = 45
    Me.Top = 45

    'Iniciar CRTBar com Grupo Completo
    CRTBAR1.CR_MostraTitulo(HSIS.MostraTituloTBar)
    CRTBAR1.CR_SetBarra("1222201")

    lsUsrPrivInd = P_Priv.AdmPrelim

    'Objetos de Acesso a Dados
    oEsoS2100.BDConexao = HSIS.BDConexao
    oEsoS2100.BDClasse = HSIS.BDClasse

    oEmp.CR_BDClasse = HSIS.BDClasse
    oEmp.CR_BDConexao = HSIS.BDConexao
    oEmp.CR_TempPath = HSIS.DiretorioTemp

    oFilial.BDConexao = HSIS.BDConexao
    oFilial.BDClasse = HSIS.BDClasse

    oParFil.BD = HSIS.BDConexao
    oParFil.TipoBanco = HSIS.BDClasse

    oParGlo.BD = HSIS.BDConexao
    oParGlo.TipoBanco = HSIS.BDClasse

    'Iniciar Combos
    lfLoading = True
    lfModoEdicao = 0

    'Carrega Filiais
    oModObj.CR_sCarregaFiliais(cbFilial, 0)

    With grRegPrelim
      .Cols = 10
      .Rows = (.Height / 230)
      .Row = 0
      .set_FixedAlignment(0, MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter)
      .set_FixedAlignment(1, MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter)
      .set_FixedAlignment(2, MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter)
      .set_FixedAlignment(3, MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter)
      .set_FixedAlignment(4, MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter)
      .set_FixedAlignment(5, MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter)
      .set_FixedAlignment(6, MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter)
      .set_FixedAlignment(7, MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter)
      .set_FixedAlignment(8, MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter)
      .set_ColWidth(0, 820)
      .set_ColWidth(1, 820)
      .set_ColWidth(2, 3600)
      .set_ColWidth(3, 1300)
      .set_ColWidth(4, 1300)
      .set_ColWidth(5, 1300)
      .set_ColWidth(6, 1000)
      .set_ColWidth(7, 820)
      .set_ColWidth(8, 1100)
      .set_ColWidth(9, 500)
      .Col = 0 : .Text = "Código"
      .Col = 1 : .Text = "Filial"
      .Col = 2 : .Text = "Nome"
      .Col = 3 : .Text = "CPF"
      .Col = 4 : .Text = "Dt.Nasicmento"
      .Col = 5 : .Text = "Dt.Admissão"
      .Col = 6 : .Text = "Evt.Gerado"
      .Col = 7 : .Text = "Admitido"
      .Col = 8 : .Text = "Desabilitado"
      .Col = 9 : .Text = "?"
    End With

    Me.Show(0)

    With oRegPrelim
      .BDConexao = HSIS.BDConexao
      .BDClasse = HSIS.BDClasse
    End With

    'Passar para a RPT
    Report1 = New CRRelMgr80.CRGerenciadorRelatorios
    Call CR_s77SetRPreviewDim(Report1, "RegPrelim")

    txeCompet.Text = CStr(Year(Today)) & Format6(Month(Today), "0#")

    lfLoading = False
    Exit Sub

Trata_Erro:
    iCont = oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Carga Tela", 0)
    Me.MousePointer = VBRUN.MousePointerConstants.vbDefault
  End Sub

  ''' <summary>
  ''' While the toolbar Cancel button is active, the user is asked to confirm. On Yes, the Cancel
  ''' button is clicked and Cancel = 1 is returned, which keeps the form open.
  ''' </summary>
  Private Sub Form_QueryUnload(ByRef Cancel As Short, ByRef UnloadMode As Short) Handles MyBase.QueryUnload
    If CRTBAR1.CR_BotaoAtivo(CRToolBar80.crEnumTBBotoes.crCancelar) Then
      If oErr.CR_Msg(1, 36, "Aviso") = MsgBoxResult.Yes Then
         CRTBAR1.CR_ClicaBotao(CRToolBar80.crEnumTBBotoes.crCancelar)
         Cancel = 1
      End If
    End If
  End Sub

  ''' <summary>
  ''' Prints the ESORegPrelimAdm report filtered to the current company's ESO_REG_PRELIMINAR rows,
  ''' after logging the report on with the stored connection data.
  ''' </summary>
  Private Sub sImprime()
    On Error GoTo Trata_Erro
    Dim iResp As Short
    Me.MousePointer = VBRUN.MousePointerConstants.vbHourglass
    'Fixas
    Report1.LogOnServer(CR_oRegConexao.FonteDados, CR_oRegConexao.UserID, CR_oRegConexao.UserPWD)
    Report1.SelectionFormula = "{ESO_REG_PRELIMINAR.CodEmpresa} = '" & HSIS.CodEmpresa & "'"

    'Em todos os Casos
    Report1.ReportFileName = CR_f76MontaNomeExterno("ESORegPrelimAdm", False, 0)


    If Not Report1.Action(1) Then
      iResp = oErr.CR_ExibeErros(Report1.CodErro, Report1.MsgErro, 16, "Impressão", 0)
    End If

Sai:
    Me.MousePointer = VBRUN.MousePointerConstants.vbDefault
    Exit Sub

' When CR_TrataErros returns 5, execution continues at the statement after the one that failed.
Trata_Erro:
    iResp = oErr.CR_TrataErros(Err.Number, ErrorToString(), 0, "Emissão Convoc. p/Exames")
    If iResp = 5 Then Resume Next

    Me.MousePointer = VBRUN.MousePointerConstants.vbDefault
  End Sub

  Private Sub Form_Unload(ByRef Cancel As Short) Handles MyBase.Unload
    On Error Resume Next

    Me.MousePointer = VBRUN.MousePointerConstants.vbHourglass

    oRegPrelim = Nothing

Sai:
    Me.MousePointer = VBRUN.MousePointerConstants.vbDefault

  End Sub

  ''' <summary>
  ''' Loads the record whose code is in txCodigo into the edit fields. lfLoading stays True while
  ''' the fields are filled so their change events leave the toolbar alone. The filial combo is set
  ''' to the entry whose text equals NroFilial.
  ''' </summary>
  Private Sub sMostraRegPrelim()
    On Error GoTo Trata_Erro
    Dim I As Short
    Me.MousePointer = VBRUN.MousePointerConstants.vbHourglass
    lfLoading = True

    grRegPrelim.Col = 0

    With oRegPrelim
      .Codigo = CInt(txCodigo.Text)
      .TotalSet = False
      .MontaSet(False)
      If .Retorno = 0 Then
        txCodigo.Text = .Codigo
        txNome.Text = .NomeExtenso
        For I = 0 To cbFilial.ListCount - 1
          If CShort(cbFilial.List(I)) = .NroFilial Then
            cbFilial.ListIndex = I
            Exit For
          End If
        Next
        txCPF.Text = .NroCPF
        txDtNascimento.Text = .DtNascimento
        txDtAdmissao.Text = .DtAdmissao
        chkDesabilitado.Value = .Desabilitado
        chkEvtGerado.Value = .Gerado

        frEdicao.Enabled = True

        txCodigo.Enabled = False

        lfLoading = False
      End If
    End With
Sai:
    Me.MousePointer = VBRUN.MousePointerConstants.vbDefault
    Exit Sub

Trata_Erro:
    I = oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Busca os Dados", 0)
    Resume Sai
  End Sub

  ''' <summary>
  ''' A click on a row with a code toggles its selection mark in column 9. Records showing "Sim" for
  ''' generated, admitted or disabled are unmarked again with a message. The record is then shown in
  ''' the disabled edit frame, and the toolbar is switched to its row-selected state.
  ''' </summary>
  Private Sub grRegPrelim_Click() Handles grRegPrelim.Click
    With grRegPrelim
      .Col = 0
      If .Text = "" Then
        CRTBAR1.CR_SetBarra("1222201")
        Exit Sub
      End If
      txCodigo.Text = .Text
      .Col = 0
      .ColSel = .Cols - 1
      grRegPrelim.Col = 9
      If grRegPrelim.CellPicture Is picOk.Picture Then
        grRegPrelim.CellPicture = LoadPicture6()
      Else
        grRegPrelim.CellPicture = picOk.Picture
        .Col = 6
        If .Text = "Sim" Then
          MsgBox6("Registro já enviado ao eSocial!", 16, "Crítica")
          .Col = 9
          grRegPrelim.CellPicture = LoadPicture6()
        End If
        .Col = 7
        If .Text = "Sim" Then
          MsgBox6("Registro já admitido no eSocial!", 16, "Crítica")
          .Col = 9
          grRegPrelim.CellPicture = LoadPicture6()
        End If
        .Col = 8
        If .Text = "Sim" Then
          MsgBox6("Registro desabilitado!", 16, "Crítica")
          .Col = 9
          grRegPrelim.CellPicture = LoadPicture6()
        End If
      End If
      sMostraRegPrelim()
      frEdicao.Enabled = False
      CRTBAR1.CR_SetBarra("1112101")
    End With
  End Sub

  ''' <summary>
  ''' A double click puts the row's code in txCodigo and clicks the toolbar Alterar button.
  ''' </summary>
  Private Sub grRegPrelim_DblClick() Handles grRegPrelim.DblClick
    With grRegPrelim
      .Col = 0
      If .Text = "" Then
        CRTBAR1.CR_SetBarra("1222201")
        Exit Sub
      End If
      txCodigo.Text = .Text
      .ColSel = .Cols - 1
      CRTBAR1.CR_ClicaBotao(CRToolBar80.crEnumTBBotoes.crAlterar)
    End With
  End Sub

  Private Sub chkDesabilitado_Click() Handles chkDesabilitado.Click
    If lfLoading Then Exit Sub
    CRTBAR1.CR_SetBarra("2221101")
  End Sub

  ''' <summary>
  ''' On Enter, the CPF check digits are validated with CR_fCalcDgCPF. A bad CPF shows message 275
  ''' and keeps focus in the field.
  ''' </summary>
  Private Sub txCPF_KeyDown(ByRef KeyCode As Short, ByRef Shift As Short) Handles txCPF.KeyDown
    If KeyCode = 13 Then
      If Not oLib.CR_fCalcDgCPF(txCPF.ClipText) Then
        oErr.CR_Msg(275, 64, "Crítica")
        txCPF.SetFocus()
      End If
    End If
  End Sub

  ''' <summary>
  ''' Reloads the grid as soon as six digits of the competence have been entered; Enter in the field
  ''' reloads it as well.
  ''' </summary>
  Private Sub txeCompet_Change() Handles txeCompet.Change
    If Len6(txeCompet.ClipText) = 6 Then
      sBuscaRegPrelim()
    End If
  End Sub

  Private Sub txeCompet_GotFocus() Handles txeCompet.GotFocus
  End Sub

  Private Sub txeCompet_KeyPress(ByRef KeyAscii As Short) Handles txeCompet.KeyPress
    If KeyAscii = 13 Then
      sBuscaRegPrelim()
    End If
  End Sub

  Private Sub txNome_Change() Handles txNome.Change
    If lfLoading Then Exit Sub
    CRTBAR1.CR_SetBarra("2221101")
  End Sub

  Private Sub txCPF_Change() Handles txCPF.Change
    If lfLoading Then Exit Sub
    CRTBAR1.CR_SetBarra("2221101")
  End Sub

  Private Sub txDtNascimento_Change() Handles txDtNascimento.Change
    If lfLoading Then Exit Sub
    CRTBAR1.CR_SetBarra("2221101")
  End Sub

  Private Sub txDtAdmissao_Change() Handles txDtAdmissao.Change
    If lfLoading Then Exit Sub
    CRTBAR1.CR_SetBarra("2221101")
  End Sub

  ''' <summary>
  ''' Clears the edit fields, the filial combo and the check boxes with lfLoading set, so these
  ''' changes do not switch the toolbar to the edited state.
  ''' </summary>
  Private Sub sLimpaTela()
    On Error Resume Next

    Me.MousePointer = VBRUN.MousePointerConstants.vbHourglass

    lfLoading = True
    lfModoEdicao = 0

    txNome.Text = ""
    txCPF.Text = ""
    txDtAdmissao.Text = ""
    txDtNascimento.Text = ""

    'Iniciar Combos
    cbFilial.ListIndex = -1

    chkDesabilitado.Value = VBRUN.CheckBoxConstants.vbUnchecked
    chkEvtGerado.Value = VBRUN.CheckBoxConstants.vbUnchecked

    lfLoading = False

    Me.MousePointer = VBRUN.MousePointerConstants.vbDefault

  End Sub

End Class
