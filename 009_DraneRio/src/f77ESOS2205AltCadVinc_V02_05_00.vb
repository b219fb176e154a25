' Loads the stored records of one generation batch into the grid, lets the user mark rows and open
' related data for a row, and starts XML export. The batch is chosen from the list. CmdBusca_Click
' reads oEsoS2100 twice: one pass counts the records for the progress bar, and a second pass turns
' each record into one tab-separated grid row and highlights the cells flagged in ChaveAlteracao.
' The other handlers read that grid: cmdDependentes_Click takes fixed columns of the selected row,
' and cmdDesmarcaTodos_Click clears the column 0 pictures. cmdExcluiEvento_Click toggles idEvExcl,
' which shows or hides column 0 and the marking buttons. CmdBusca_Click must run first, because it
' fills the grid and is the only handler here that enables cmdExportacao.
Imports VB = Microsoft.VisualBasic
Imports ADODB
Imports System.Xml
Imports CR77Tool
Imports CR77Smtp
Imports CR77Util
Imports VBLibrary

Partial Class f77ESOS2205AltCadVinc
    Inherits VB6Form

    ''' <summary>
    ''' Reads the batch picked in lstLista and fills GridHeader with one row per record, colouring
    ''' changed fields and showing progress. Any error goes to L2, which shows the error and leaves
    ''' through L1.
    ''' </summary>
    Private Sub CmdBusca_Click() Handles CmdBusca.Click
        'Alterado em 24/04/2015 para tratamento do totalizador.
        Dim xPerc As Double
        ' Number of records loaded so far; because the grid keeps only its header row before
        ' loading, this is also the grid row of the record just added.
        Dim xCont As Short
        Dim xCont2 As Short
        ' Total returned by the first, counting pass over the set.
        Dim xContador As Integer

        Dim vESTipoCategoria As String = ""
        Dim vESTipoVinculo As String = ""
        Dim vinfoOnusCedente As String = ""
        Dim vhipLeg As String = ""
        Dim vRacaCor As String = ""
        Dim vEstadoCivilAlter As String = ""
        Dim vgrauInstrucaoAlt As String = ""
        Dim vclassTrabEstrangAlt As String = ""
        Dim vmtvAlter As String = ""

        ' From here on, any runtime error jumps to L2 so the grid redraw and the progress window
        ' are restored before the message is shown.
        On Error GoTo L2

        xCont = 0
        ' With nothing selected there is no batch key to parse, so the handler only resets the
        ' mouse pointer and exits.
        If lstLista.Text = "" Then
            GoTo L1
        Else
            With oEsoS2100
                ' The key is cut from fixed character positions of the list line: 1–10 give the
                ' date, 14–21 the time and 25–28 the branch number, so any change to the list text
                ' layout must keep these offsets.
                .DataGeracao = VB.Left(lstLista.Text, 10)
                .HoraGeracao = Mid(lstLista.Text, 14, 8)
                .CodEmpresa = HSIS.CodEmpresa
                .NroFilial = Mid(lstLista.Text, 25, 4)
                .TotalSet = True
                ' Alteration type 1, 2 and 3 select TipoEvento 5, 6 and 7; any other value leaves
                ' TipoEvento as it was.
                If mTipoAlteracao = 1 Then
                    .TipoEvento = 5
                ElseIf mTipoAlteracao = 2 Then
                    .TipoEvento = 6
                ElseIf mTipoAlteracao = 3 Then
                    .TipoEvento = 7
                End If

                ' A non-zero Retorno after MontaSet means no record could be read, so the handler
                ' exits before touching the grid.
                .MontaSet()
                If .Retorno <> 0 Then
                    GoTo L1
                End If


                ' The first pass only counts records so that the percentage per row is known
                ' before loading. This pass does not assign idEvento.
                xContador = 0
                Do While .Retorno = 0
                    xContador = xContador + 1
                    .LeProximo()
                Loop
            End With
            ' Guarded so a zero count cannot divide by zero; for example 8 records give 12.5
            ' percent each, and the fourth row shows 50 percent.
            If xContador <> 0 Then
                xPerc = 100 / xContador
            End If

            ' The set is opened again because the counting pass read it to the end. This time
            ' idEvento is set too, so this pass may return a different number of rows than were
            ' counted.
            With oEsoS2100
                .DataGeracao = VB.Left(lstLista.Text, 10)
                .HoraGeracao = Mid(lstLista.Text, 14, 8)
                .CodEmpresa = HSIS.CodEmpresa
                .NroFilial = Mid(lstLista.Text, 25, 4)
                .idEvento = midEvento
                .TotalSet = True
                If mTipoAlteracao = 1 Then
                    .TipoEvento = 5
                ElseIf mTipoAlteracao = 2 Then
                    .TipoEvento = 6
                ElseIf mTipoAlteracao = 3 Then
                    .TipoEvento = 7
                End If
                .MontaSet()
                'Acréscimo do atributo Evento de Alteração Cadastral - Data: 09/01/2018
                gAbrirSomenteEvento = False
                If .Retorno <> 0 Then
                    GoTo L1
                End If

                sMontaGrid()

                ' Repainting is suspended while rows are added; it is turned back on after the
                ' loop or in the error handler.
                GridHeader.Redraw = False
                ' Keeping only the header row makes the first AddItem land on row 1, which the
                ' cell colouring relies on by using xCont as the row index.
                GridHeader.Rows = 1

                Do While .Retorno = 0

                    xCont = xCont + 1
                    ' Labels are cleared per record so a code with no match shows blank rather
                    ' than the previous worker's text. vRacaCor and vclassTrabEstrangAlt are not
                    ' cleared here because their Select Case always assigns them.
                    vESTipoCategoria = ""
                    vESTipoVinculo = ""
                    vinfoOnusCedente = ""
                    vhipLeg = ""
                    vEstadoCivilAlter = ""
                    vgrauInstrucaoAlt = ""
                    xCont2 = 1


                    ' Linear search of entries 1 to 15 of the category table by code; the first
                    ' match gives the description, and no match leaves the label empty.
                    Do While xCont2 <= 15
                        If .ESTipoCategoria = vtESTipoCategoria(xCont2).CodTipo Then
                            vESTipoCategoria = vtESTipoCategoria(xCont2).DenTipo
                            Exit Do
                        End If
                        xCont2 = xCont2 + 1
                    Loop


                    xCont2 = 1
                    ' Same lookup over entries 1 to 10 of the contract type table.
                    Do While xCont2 <= 10
                        If .ESTipoVinculo = vtESTipoVinculo(xCont2).CodTipo Then
                            vESTipoVinculo = vtESTipoVinculo(xCont2).DenTipo
                            Exit Do
                        End If
                        xCont2 = xCont2 + 1
                    Loop


                    ' Only codes 1, 2 and 3 get a label; any other value leaves the column empty.
                    If .infoOnusCedente = 1 Then

                        vinfoOnusCedente = "1-Cedente"

                    ElseIf .infoOnusCedente = 2 Then

                        vinfoOnusCedente = "2-Cessionário"

                    ElseIf .infoOnusCedente = 3 Then

                        vinfoOnusCedente = "3-Cedente e Cessionário"

                    End If


                    ' Only codes 1 and 2 are labelled; other values show blank.
                    If .hipLeg = 1 Then

                        vhipLeg = "1-Necessidade Trans. Subst.Pessoal Regular"

                    ElseIf .hipLeg = 2 Then

                        vhipLeg = "2-Acréscimo Extraordinário de Serviço"

                    End If


                    ' Every value outside 1–5, including 0, is shown as "6 - Não Informado".
                    Select Case .RacaCor
                        Case 1
                            vRacaCor = "1 - Branca"

                        Case 2
                            vRacaCor = "2 - Negra"

                        Case 3
                            vRacaCor = "3 - Parda"

                        Case 4
                            vRacaCor = "4 - Amarela"

                        Case 5
                            vRacaCor = "5 - Indígena"

                        Case Else
                            vRacaCor = "6 - Não Informado"

                    End Select


                    ' Values outside 1–5 leave the marital status column blank.
                    Select Case .EstadoCivil
                        Case 1

                            vEstadoCivilAlter = "1 - Solteiro"
                        Case 2

                            vEstadoCivilAlter = "2 - Casado"
                        Case 3

                            vEstadoCivilAlter = "3 - Divorciado"
                        Case 4

                            vEstadoCivilAlter = "4 - Separado"
                        Case 5

                            vEstadoCivilAlter = "5 - Viúvo"

                    End Select

                    ' Codes 1–12 get their full description; long texts are built in pieces.
                    ' Unknown codes stay blank.
                    Select Case .grauInstrucao
                        Case 1
                            vgrauInstrucaoAlt = "01 - Analfabeto, inclusive o que, embora tenha "
                            vgrauInstrucaoAlt = vgrauInstrucaoAlt & "recebido instrução, não se alfabetizou"
                        Case 2
                            vgrauInstrucaoAlt = "02 - Até o 5º ano incompleto do Ensino Fundamental "
                            vgrauInstrucaoAlt = vgrauInstrucaoAlt & "(antiga 4ªsérie) ou que se tenha "
                            vgrauInstrucaoAlt = vgrauInstrucaoAlt & "alfabetizado sem ter frequentado escolaregular"
                        Case 3
                            vgrauInstrucaoAlt = "03 - 5º ano completo do Ensino Fundamental"
                        Case 4
                            vgrauInstrucaoAlt = "04 - Do 6º ao 9º ano do Ensino Fundamental "
                            vgrauInstrucaoAlt = vgrauInstrucaoAlt & "incompleto (antiga 5ª a 8ª série)"
                        Case 5
                            vgrauInstrucaoAlt = "05 - Ensino Fundamental Completo"
                        Case 6
                            vgrauInstrucaoAlt = "06 - Ensino Médio incompleto"
                        Case 7
                            vgrauInstrucaoAlt = "07 - Ensino Médio completo"
                        Case 8
                            vgrauInstrucaoAlt = "08 - Educação Superior incompleta"
                        Case 9
                            vgrauInstrucaoAlt = "09 - Educação Superior completa"
                        Case 10
                            vgrauInstrucaoAlt = "10 - Pós-Graduação completa"

                        Case 11
                            vgrauInstrucaoAlt = "11 - Mestrado completo"
                        Case 12
                            vgrauInstrucaoAlt = "12 - Doutorado completo"

                    End Select

                    ' Case Else clears the label, because this variable is not reset at the start
                    ' of each record.
                    Select Case .classTrabEstrang
                        Case 1
                            vclassTrabEstrangAlt = "1 - Visto permanente"
                        Case 2
                            vclassTrabEstrangAlt = "2 - Visto temporário"
                        Case 3
                            vclassTrabEstrangAlt = "3 - Asilado"
                        Case 4
                            vclassTrabEstrangAlt = "4 - Refugiado"
                        Case 5
                            vclassTrabEstrangAlt = "5 - Solicitante de Refúgio"
                        Case 6
                            vclassTrabEstrangAlt = "6 - Residente fora do Brasil"
                        Case 7
                            vclassTrabEstrangAlt = "7 - Deficiente físico e com mais de 51 anos"
                        Case 8
                            vclassTrabEstrangAlt = "8 - Com residência provisória e anistiado, em situação irregular"
                        Case 9
                            vclassTrabEstrangAlt = "9 - Permanência no Brasil em razão de filhos ou cônjuge brasileiros"
                        Case 10
                            vclassTrabEstrangAlt = "10 - Beneficiado pelo acordo entre países do Mercosul;"
                        Case 11
                            vclassTrabEstrangAlt = "11 - Dependente de agente diplomático e/ou consular "
                            vclassTrabEstrangAlt = vclassTrabEstrangAlt & "de países que mantém convênio de reciprocidade "
                            vclassTrabEstrangAlt = vclassTrabEstrangAlt & "para o exercício de atividade remunerada no Brasil"
                        Case 12
                            vclassTrabEstrangAlt = "12 - Beneficiado pelo Tratado de Amizade, Cooperação e Consulta "
                            vclassTrabEstrangAlt = vclassTrabEstrangAlt & "entre a República Federativa do Brasil e a República Portuguesa"
                        Case Else
                            vclassTrabEstrangAlt = ""
                    End Select

                    ' Only codes 1, 2, 3, 8 and 9 have labels; others stay blank.
                    vmtvAlter = ""
                    Select Case .mtvAlter
                        Case 1

                            vmtvAlter = "1 - Promoção"

                        Case 2

                            vmtvAlter = "2 - Readaptação"

                        Case 3

                            vmtvAlter = "3 - Aproveitamento"
                        Case 8

                            vmtvAlter = "8 - Outros"
                        Case 9

                            vmtvAlter = "9 - Não alterado"
                    End Select

                    ' The leading vbTab leaves column 0 empty for the selection picture. Each
                    ' doubled vbTab adds an empty column, so columns after it shift by one: column
                    ' 29 holds nomeTrab, which cmdDependentes_Click reads. The four contract
                    ' observation parts are joined into one cell, and infoCota shows "S" only when
                    ' it equals "1".
                    GridHeader.AddItem(vbTab & .DataGeracao & vbTab & .HoraGeracao & vbTab & .CodEmpresa & vbTab & .NroFilial _
                                    & vbTab & oModObj.CR_f77GetNomeFilial(.CodEmpresa, .NroFilial) _
                                    & vbTab & .cpfTrab _
                                    & vbTab & .nisTrab _
                                    & vbTab & .CodPessoa _
                                    & vbTab & .chvIdentificacao _
                                    & vbTab & .matricula _
                                    & vbTab & vESTipoCategoria _
                                    & vbTab & vESTipoVinculo _
                                    & vbTab & VB6Methods.Format6(.DtInicioIntervGeracao, "dd/mm/yyyy", 0, 0) _
                                    & vbTab & VB6Methods.Format6(.DtFinalIntervGeracao, "dd/mm/yyyy", 0, 0) _
                                    & vbTab & VB6Methods.Format6(.DtGeracao, "dd/mm/yyyy", 0, 0) _
                                    & vbTab & .IndExportacao _
                                    & vbTab & .Exportado _
                                    & vbTab & .Evento _
                                    & vbTab & .versao _
                                    & vbTab & .idEvento _
                                    & vbTab & .indRetificacao _
                                    & vbTab & .nrRecibo _
                                    & vbTab & .tpAmb _
                                    & vbTab & .procEmi _
                                    & vbTab & vbTab & .verProc _
                                    & vbTab & .tpInscricao _
                                    & vbTab & .nrInscricao _
                                    & vbTab & .nomeTrab _
                                    & vbTab & .Sexo _
                                    & vbTab & vRacaCor _
                                    & vbTab & vEstadoCivilAlter _
                                    & vbTab & vgrauInstrucaoAlt _
                                    & vbTab & .nmSoc _
                                    & vbTab & VB6Methods.Format6(.dtNascto, "dd/mm/yyyy", 0, 0) _
                                    & vbTab & .codMunicipioNascto _
                                    & vbTab & .ufNascto _
                                    & vbTab & .paisNascto _
                                    & vbTab & .paisNacionalidade _
                                    & vbTab & .NomeMae _
                                    & vbTab & .nomePai _
                                    & vbTab & .nrCtps _
                                    & vbTab & .serieCtps _
                                    & vbTab & .ufCtps _
                                    & vbTab & .nrRIC _
                                    & vbTab & .orgaoEmissorRIC _
                                    & vbTab & VB6Methods.Format6(.dtExpedicaoRIC, "dd/mm/yyyy", 0, 0) _
                                    & vbTab & .nrRG _
                                    & vbTab & .orgaoEmissorRG _
                                    & vbTab & VB6Methods.Format6(.dtExpedicaoRG, "dd/mm/yyyy", 0, 0) _
                                    & vbTab & .nrRNE _
                                    & vbTab & .orgaoEmissorRNE _
                                    & vbTab & VB6Methods.Format6(.dtExpedicaoRNE, "dd/mm/yyyy", 0, 0) _
                                    & vbTab & .nrOC _
                                    & vbTab & .orgaoEmissorOC _
                                    & vbTab & VB6Methods.Format6(.dtExpedicaoOC, "dd/mm/yyyy", 0, 0) _
                                    & vbTab & VB6Methods.Format6(.dtValidadeOC, "dd/mm/yyyy", 0, 0) _
                                    & vbTab & .nrCNH _
                                    & vbTab & vbTab & VB6Methods.Format6(.dtExpedicaoCNH, "dd/mm/yyyy", 0, 0) _
                                    & vbTab & .ufCNH _
                                    & vbTab & VB6Methods.Format6(.dtValidadeCNH, "dd/mm/yyyy", 0, 0) _
                                    & vbTab & VB6Methods.Format6(.dtPriHab, "dd/mm/yyyy", 0, 0) _
                                    & vbTab & .categoriaCNH _
                                    & vbTab & .tpLogradouroEndBR _
                                    & vbTab & .descLogradouroEndBR _
                                    & vbTab & .nrLogradouroEndBR _
                                    & vbTab & .complementoEndBR _
                                    & vbTab & .bairroEndBR _
                                    & vbTab & .cepEndBR _
                                    & vbTab & .codMunicipioEndBR _
                                    & vbTab & .ufEndBR _
                                    & vbTab & .paisResidenciaEndExt _
                                    & vbTab & .descLogradouroEndExt _
                                    & vbTab & .nrLogradouroEndExt _
                                    & vbTab & .complementoEndExt _
                                    & vbTab & .bairroEndExt _
                                    & vbTab & .nomeCidadeEndExt _
                                    & vbTab & .codPostalEndExt _
                                    & vbTab & VB6Methods.Format6(.dtChegadaEstrang, "dd/mm/yyyy", 0, 0) _
                                    & vbTab & vclassTrabEstrangAlt _
                                    & vbTab & .casadoBrEstrang _
                                    & vbTab & .filhosBrEstrang _
                                    & vbTab & .defMotoraInfoDefic _
                                    & vbTab & .defVisualInfoDefic _
                                    & vbTab & .defAuditivaInfoDefic _
                                    & vbTab & .defMentalInfoDefic _
                                    & vbTab & .defIntelectualInfoDefic _
                                    & vbTab & .reabilitacaoInfoDefic _
                                    & vbTab & If(.infoCota = "1", "S", "N") _
                                    & vbTab & .ObservacaoInfoDefic _
                                    & vbTab & .trabAposentado _
                                    & vbTab & .fonePrincipalContato _
                                    & vbTab & .foneAlternativoContato _
                                    & vbTab & .emaiPrincipalContato _
                                    & vbTab & .emaiAlternativoContato _
                                    & vbTab & .tpRegimeTrab _
                                    & vbTab & .tpRegimePrev _
                                    & vbTab & .nrRecINfPrelim _
                                    & vbTab & VB6Methods.Format6(.DtAdmissao, "dd/mm/yyyy", 0, 0) _
                                    & vbTab & .tpAdmissao _
                                    & vbTab & .indAdmissao _
                    & vbTab & .indPrimeiroEmprego _
                    & vbTab & .tpRegimeJor _
                                    & vbTab & .natAtividade _
                    & vbTab & .mesdataBase _
                    & vbTab & .cnpjSindCategProf _
                                    & vbTab & .optanteFGTS _
                    & vbTab & VB6Methods.Format6(.dtOpcaoFGTS, "dd/mm/yyyy", 0, 0) _
                                    & vbTab & vhipLeg _
                    & vbTab & .tpInscrAlocTemp _
                    & vbTab & .nrInscrAlocTemp _
                    & vbTab & .cpfTrabSubstituidoTemp _
                    & vbTab & .matricTrabSubstituidoTemp _
                                    & vbTab & .indProvimEstat _
                                    & vbTab & .tpProvEstat _
                                    & vbTab & VB6Methods.Format6(.dtNomeacaoEstat, "dd/mm/yyyy", 0, 0) _
                                    & vbTab & VB6Methods.Format6(.dtPosseEstat, "dd/mm/yyyy", 0, 0) _
                                    & vbTab & VB6Methods.Format6(.dtExercicioEstat, "dd/mm/yyyy", 0, 0) _
                                    & vbTab & .CodCargo _
                                    & vbTab & .CodFuncao _
                                    & vbTab & .codCateg _
                                    & vbTab & VB6Methods.Format6(.vlrSalFixo, "#,##0.00", 0, 0) _
                                    & vbTab & .unidSalFixo _
                                    & vbTab & .descSalVariavel _
                                    & vbTab & .TpContrato _
                                    & vbTab & VB6Methods.Format6(.dtTermino, "dd/mm/yyyy", 0, 0) _
                                    & vbTab & .tpInscricaoLocTrab _
                    & vbTab & .nrInscricaoLocTrab _
                    & vbTab & .tpLogradLocTrabDom _
                    & vbTab & .dscLogradLocTrabDom _
                    & vbTab & .nrLogradLocTrabDom _
                    & vbTab & .complementoLocTrabDom _
                    & vbTab & .bairroLocTrabDom _
                    & vbTab & .cepLocTrabDom _
                    & vbTab & .codMunicLocTrabDom _
                    & vbTab & .ufLocTrabDom _
                                    & vbTab & .qtdHorasTF _
                                    & vbTab & .tpJornadaTF _
                                    & vbTab & .dscTpJornadaTF _
                                    & vbTab & vbTab & .codJornadaSegTFix _
                                    & vbTab & .codJornadaTerTFix _
                                    & vbTab & .codJornadaQuaTFix _
                                    & vbTab & .codJornadaQuiTFix _
                                    & vbTab & .codJornadaSexTFix _
                                    & vbTab & .codJornadaSabTFix _
                                    & vbTab & .codJornadaDomTFix _
                                    & vbTab & .codJornadaDiaVarTFix _
                                    & vbTab & .cnpjSindTrabalhador _
                                    & vbTab & .nrProcJudAlvJud _
                                    & vbTab & .cnpjEmpregadorAnterior _
                                    & vbTab & VB6Methods.Format6(.dtInicioVinculoEmprAnterior, "dd/mm/yyyy", 0, 0) _
                                    & vbTab & .matriculaEmpregadorAnterior _
                                    & vbTab & .observacaoEmprAnterior _
                                    & vbTab & .obsContrTrab0 & .obsContrTrab1 & .obsContrTrab2 & .obsContrTrab3 _
                                    & vbTab & vmtvAlter _
                                    & vbTab & vbTab & .codCategOrigemTSVDS _
                                    & vbTab & .cnpjOrigemTSVDS _
                                    & vbTab & VB6Methods.Format6(.dtAdmissaoOrigemTSVDS, "dd/mm/yyyy", 0, 0) _
                                    & vbTab & .matricOrigemTSVDS _
                                    & vbTab & .categOrigemCedente _
                                    & vbTab & .cnpjCedente _
                                    & vbTab & .matriculaCedente _
                                    & vbTab & VB6Methods.Format6(.dtAdmissaoCedente, "dd/mm/yyyy", 0, 0) _
                                    & vbTab & vinfoOnusCedente _
                                    & vbTab & .natEstagioTSVES _
                                    & vbTab & .nivEstagioTSVES _
                                    & vbTab & .areaAtuacaoTSVES _
                                    & vbTab & .nrApoliceTSVES _
                                    & vbTab & VB6Methods.Format6(.vlrBolsaTSVES, "#,##0.00", 0, 0) _
                                    & vbTab & VB6Methods.Format6(.dtPrevistoTerminoTSVES, "dd/mm/yyyy", 0, 0) _
                                    & vbTab & .cnpjInstEnsinoTSVES _
                                    & vbTab & .nomeRazaoInstEnsTSVES _
                                    & vbTab & .descLogradouroInstEnsTSVES _
                                    & vbTab & .nrLogradouroInstEnsTSVES _
                                    & vbTab & .bairroInstEnsTSVES _
                                    & vbTab & .cepInstEnsTSVES _
                                    & vbTab & .codMunicipioInstEnsTSVES _
                                    & vbTab & .ufInstEnsTSVES _
                                    & vbTab & .cnpjAgIntTSVES _
                                    & vbTab & .nomeRazaoAgIntTSVES _
                                    & vbTab & .descLogradouroAgIntTSVES _
                                    & vbTab & .nrLogradouroAgIntTSVES _
                                    & vbTab & .bairroAgIntTSVES _
                                    & vbTab & .cepAgIntTSVES _
                                    & vbTab & .codMunicipioAgIntTSVES _
                                    & vbTab & .ufAgIntTSVES _
                                    & vbTab & .cpfCoordenadorTSVES _
                    & vbTab & .nomeCoordenadorTSVES _
                    & vbTab & .nrReciboRetorno _
                    & vbTab & .ChaveAlteracao, -1)
                    ' Character n of ChaveAlteracao is matched directly to grid column n, so
                    ' adding or removing a field in the row above changes which cells get
                    ' highlighted.
                    For xCont2 = 1 To 194
                        ' A "1" at this position marks the field as changed, and its cell on the
                        ' current row gets the highlight background.
                        If Mid(.ChaveAlteracao, xCont2, 1) = "1" Then
                            GridHeader.Col = xCont2
                            GridHeader.Row = xCont
                            GridHeader.CellBackColor = VB6Support.FromOleColor6(&HFFFF)
                        End If
                        ' Column 194 gets a summary: its text is overwritten with "Alterou" or
                        ' "Não Alterou" according to the last character of ChaveAlteracao, and it
                        ' is highlighted only in the first case.
                        If xCont2 = 194 Then
                            If VB.Right(.ChaveAlteracao, 1) = "1" Then
                                GridHeader.Col = xCont2
                                GridHeader.Row = xCont
                                GridHeader.Text = "Alterou"
                                GridHeader.CellBackColor = VB6Support.FromOleColor6(&HFFFF)
                            Else
                                GridHeader.Col = xCont2
                                GridHeader.Row = xCont
                                GridHeader.Text = "Não Alterou"
                            End If
                        End If
                    Next xCont2
                    ' The progress window titles are set again on every record before the bar is
                    ' updated.
                    oProgresso.CR_iTituloProcesso = "Carregando... "
                    oProgresso.CR_iTituloJanela = "Lendo informações"
                    ' Progress is row number times the per-record share; since the second pass may
                    ' return fewer rows than were counted, the bar may stop below 100 until the
                    ' final call after the loop.
                    oProgresso.CR_SetProgresso("Processando Registros...", xCont * xPerc)

                    ' Moves to the next record; a non-zero Retorno ends the loop.
                    .LeProximo()
                Loop

                ' Thirty blank filler rows are appended after the data. Their column 1 is empty,
                ' which lets cmdDesmarcaTodos_Click skip them.
                For xCont2 = 1 To 30
                    GridHeader.AddItem("", -1)
                Next xCont2
                ' For fewer than 14 records the row count is taken from the grid height at 230
                ' units per row; for example a height of 4600 gives 20 rows, and any extra filler
                ' rows are dropped.
                If xCont < 14 Then
                    GridHeader.Rows = GridHeader.Height / 230
                End If

                ' Export is enabled only when at least one record was loaded.
                If xCont > 0 Then
                    cmdExportacao.Enabled = True
                Else
                    cmdExportacao.Enabled = False
                End If
            End With
            ' The bar is forced to 100 before the window is closed, whatever the per-row total
            ' reached.
            oProgresso.CR_SetProgresso("Processando Registros......", 100)
            oProgresso.CR_Termina()

            GridHeader.Redraw = True
        End If

' Common exit for an empty selection, an empty set, the normal end and the error path; it restores
' the default mouse pointer.
L1:
        MousePointer = VBRUN.MousePointerConstants.vbDefault
        Exit Sub

L2:
        ' Redraw is off only if the error happened while the grid was being filled, so only then
        ' are repainting and the progress window restored. Errors before that only show the
        ' message.
        If Not GridHeader.Redraw Then
            GridHeader.Redraw = True
            oProgresso.CR_Termina()
        End If
        ' Shows the error number and description, naming this handler as the source.
        X = oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "CmdBusca_Click", 0)
        ' Clears the error and exits through L1; the plain Resume on the next line is never
        ' reached.
        Resume L1
        Resume
    End Sub

    ''' <summary>
    ''' Passes the batch key and identifying cells of the selected grid row to the dependents form
    ''' and opens it modally.
    ''' </summary>
    Private Sub cmdDependentes_Click() Handles cmdDependentes.Click

        ' Errors from reading cells, for example when no data row is selected, are ignored, so the
        ' form may open with some properties left unset.
        On Error Resume Next
        f77ESOS2100CadInicialVincDep.CR_DataGeracao = GridHeader.TextMatrix(GridHeader.RowSel, 1)
        f77ESOS2100CadInicialVincDep.CR_HoraGeracao = GridHeader.TextMatrix(GridHeader.RowSel, 2)
        f77ESOS2100CadInicialVincDep.CR_CodEmpresa = GridHeader.TextMatrix(GridHeader.RowSel, 3)
        f77ESOS2100CadInicialVincDep.CR_NroFilial = GridHeader.TextMatrix(GridHeader.RowSel, 4)
        ' Column 9 is chvIdentificacao, the worker name comes from column 29, and the registration
        ' number is read from column 8, all in the column layout CmdBusca_Click writes.
        f77ESOS2100CadInicialVincDep.CR_chvIdentificacao = GridHeader.TextMatrix(GridHeader.RowSel, 9)
        f77ESOS2100CadInicialVincDep.CR_NroMatricula = GridHeader.TextMatrix(GridHeader.RowSel, 8)
        f77ESOS2100CadInicialVincDep.CR_NomeTrabalhador = GridHeader.TextMatrix(GridHeader.RowSel, 29)
        ' The first argument 1 opens the form modally, so this handler waits until it is closed.
        f77ESOS2100CadInicialVincDep.Show(1, Nothing)

    End Sub

    ''' <summary>
    ''' Removes the mark picture from column 0 of every data row.
    ''' </summary>
    Private Sub cmdDesmarcaTodos_Click() Handles cmdDesmarcaTodos.Click
        Dim xCont As Short
        For xCont = 1 To GridHeader.Rows - 1
            GridHeader.Row = xCont
            GridHeader.Col = 1
            ' Rows whose column 1 is empty are skipped, which leaves the blank filler rows alone.
            If GridHeader.Text <> "" Then
                GridHeader.Col = 0
                ' Loading a picture with no file gives an empty picture, which clears the cell's
                ' mark.
                GridHeader.CellPicture = VB6Methods.LoadPicture6(Nothing, Nothing, Nothing, Nothing, Nothing)
            End If
        Next
    End Sub

    ''' <summary>
    ''' Toggles exclusion mode: idEvExcl records the current state, column 0 is hidden by width 0 or
    ''' shown at 500, and the select, unselect and exclusion buttons are enabled to match.
    ''' </summary>
    Private Sub cmdExcluiEvento_Click() Handles cmdExcluiEvento.Click
        If idEvExcl Then
            GridHeader.ColWidth(0) = 0
            cmdSelecionaTodos.Enabled = False
            cmdDesmarcaTodos.Enabled = False
            cmdGeraExclEvento.Enabled = False
            idEvExcl = False
        Else
            GridHeader.ColWidth(0) = 500
            cmdSelecionaTodos.Enabled = True
            cmdDesmarcaTodos.Enabled = True
            cmdGeraExclEvento.Enabled = True
            idEvExcl = True
        End If
    End Sub

    ''' <summary>
    ''' The first option button found set picks the export. Each choice tells the user which event's
    ''' XML files alone will be generated and then calls the matching routine. The third option's
    ''' message names S-2306 and calls pGeraXML2305.
    ''' </summary>
    Private Sub cmdExportacao_Click() Handles cmdExportacao.Click

        If opAlter(0).Value Then

            VB6Methods.MsgBox6("Atenção - Serão gerados apenas os arquivos XML do Evento S-2205", MsgBoxStyle.Information, Nothing)
            pGeraXML2205()

        ElseIf opAlter(1).Value Then

            VB6Methods.MsgBox6("Atenção - Serão gerados apenas os arquivos XML do Evento S-2206", MsgBoxStyle.Information, Nothing)
            pGeraXML2206()

        ElseIf opAlter(2).Value Then

            VB6Methods.MsgBox6("Atenção - Serão gerados apenas os arquivos XML do Evento S-2306", MsgBoxStyle.Information, Nothing)
            pGeraXML2305()

        End If

    End Sub

End Class
