Option Strict Off
Option Explicit On

Imports ADODB
Imports VB = Microsoft.VisualBasic
Imports VBLibrary

Partial Friend Class f77ESOS1060AmbTrabalho
	Inherits VBLibrary.VB6Form

    ''' <summary>
    ''' Builds the S-1060 rows for the chosen month. It checks the user's privilege, the date range
    ''' and the company parameters. Then, for each work environment in the risk map, it compares the
    ''' data with its history and writes inclusion (I), exclusion (E) or change (A) rows, ending
    ''' with a summary log.
    ''' </summary>
    Private Sub cmdAtualizacao_Click() Handles cmdAtualizacao.Click
        Dim i As Integer
        Dim bAtivaProgressao As Boolean
        Dim iPercent As Integer
        Dim dTempo As Double
        Dim iPosElemento As Short
        Dim iArquivo As Short
        Dim iItem As Short
        Dim sComando As String = ""
        Dim rs As Recordset
        Dim iAlterCodEvento(0 To 64) As Short
        Dim bDadoAlterado As Boolean
        Dim dDataAtual As Date
        Dim sHoraGeracao As String = ""
        Dim iReg As Integer
        Dim iQtdReg As Integer
        Dim iExcluidos As Integer
        Dim dPercent As Double
        Dim iAno As Short
        Dim iMes As Short
        Dim iIndice As Short
        Dim iEliminado As Short
        Dim sListaFatorRisco As String = ""
        On Error GoTo AtualizacaoErr
        'Verifica se usuário tem privilégio para atualização de dados no form
        If Not CR_f76ChecaUsrPriv(lsUsrPrivInd, CRSegMgr80.crEnumPrivilegios.CR_critAtualizacao, 0) Then
            Exit Sub
        End If
        'Chama rotina de verificação de integração de eventos prévios com folha
        If oModObj.CR_f77CtrGerEventoPrevio("S-1060") = True Then
            ' A True return skips all validation and goes straight to closing the progress window.
            GoTo Erro_Subrotina
        End If
        'Fechamento de arquivo de saída
        If iArquivo <> 0 Then
            FileClose6(iArquivo)
        End If
        'Cria objeto gerenciador de log de inconsistências
        oResumo = Nothing
        ' A new summary is created on every click. The header lines are written before the date
        ' checks run.
        oResumo = New CRResMgr80.CRGerenciadorResumos
        With oResumo
            .CR_DirTemp = HSIS.DiretorioTemp
            .CR_NomeArquivo = "Log_S1060_"
            .CR_Formato = CRResMgr80.crEnumRESNomeArquivo.CReNomeArqPadrao
            .CR_NroEstacao = HSIS.NroEstacao
            .CR_Titulo = "Resumo de Geração do Evento S-1060"
            .CR_GravaTexto(HSIS.CodEmpresa & " - " & HSIS.NomeEmpresa)
            .CR_GravaTexto("Data Corrente: " & Today)
            .CR_GravaTexto("Hora Corrente: " & TimeOfDay)
            ' The station number is left-padded to four digits. For example, station 7 gives
            ' "Log_S1060_0007.txt".
            .CR_GravaTexto("Arquivo: " & HSIS.DiretorioTemp & "Log_S1060_" & Microsoft.VisualBasic.Right("0000" & HSIS.NroEstacao, 4) & ".txt")
            .CR_GravaTexto("----------------------------------------------------------------------------------------------------------------------------------------------------")
            .CR_GravaTexto(" ")
        End With
        'Teste existência de data inicial
        If Not IsDate6(txeDataInicial.FormattedText) Then
            oErr.CR_Msg(22, vbInformation, "Crítica")
            txeDataInicial.SetFocus()
            Exit Sub
        End If
        'Teste existência de data final
        If Not IsDate6(txeDataFinal.FormattedText) Then
            oErr.CR_Msg(22, vbInformation, "Crítica")
            txeDataFinal.SetFocus()
            Exit Sub
        End If
        'Teste correção do intervalo da data final em relação a data inicial
        If DateDiff6("d", txeDataInicial.FormattedText, txeDataFinal.FormattedText) < 0 Then
            oErr.CR_Msg(238, vbCritical, "Crítica")
            txeDataInicial.SetFocus()
            Exit Sub
        End If
        'Teste para data inicial e final dentro do mesmo mês e ano da competência
        If (Month(CDate(txeDataInicial.FormattedText)) <> Month(CDate(txeDataFinal.FormattedText))) Or (Year(CDate(txeDataInicial.FormattedText)) <> Year(CDate(txeDataFinal.FormattedText))) Then
            MsgBox6("O ano e mês da data inicial e final do intervalo de seleção devem pertencer à mesma competência!", MsgBoxStyle.Critical, "Crítica")
            Exit Sub
        End If
        'Para forçar tela de progressso aparecer com tempo pré-definido em 1 segundo
        dTempo = Timer6()
        ' The loop waits for just over one second without calling DoEvents6, so the form does not
        ' respond during that time.
        Do
            If Timer6() > dTempo + 1 OrElse Timer6() < dTempo Then Exit Do
            System.Threading.Thread.Sleep(50)
        Loop
        'Define data e hora vigente antes de iniciar loop no conjunto de ambiente de trabalho
        dDataAtual = Format6(Today, "dd/mm/yyyy")
        sHoraGeracao = Format6(TimeOfDay, "hh:mm:ss")
        ' i counts the change (A) rows, iReg the inclusions and iExcluidos the exclusions.
        i = 0
        iExcluidos = 0
        iReg = 0
        ' This flag stays True only if no row of any kind is written. That case triggers the "not
        ' generated" message at the end.
        bAtivaProgressao = True
        'Inicializa variáveis de controle da rotina de progresso
        With oProgresso
            .CR_iAtivaGlobal = False
            .CR_iPermiteInterromper = False
            .CR_iTituloJanela = "Atualização Ambientes de Trabalho (S-1060)"
            .CR_iTituloProcesso = "Processando..."
            .CR_SetProgresso("", 0)
        End With
        'Descobre se é CPF ou CNPJ da empresa a ser tratada
        With oEmp
            .CR_CodEmpresa = HSIS.CodEmpresa
            .CR_TotalSet = False
            .CR_BuscaEmpresas()
            ' If the company cannot be read, the routine ends without a message of its own.
            If .CR_Retorno = 0 Then
                sTipoEmpresa = .CR_TipoEmpresa
            Else
                GoTo Erro_Subrotina
            End If
        End With
        'Descobre matriz/empregador no parâmetro de empresa
        iFilialResp = VB.Val(oModObj.CR_f77GetParamEmpESocial(HSIS.CodEmpresa, 1))
        If iFilialResp = 0 Then
            MsgBox6("Defina a filial matriz/empregador em Parâmetros de Empresa eSocial (parâmetro nro. 1)!", MsgBoxStyle.Critical, "Crítica")
            GoTo Erro_Subrotina
        Else
            'Inicializa número da inscrição de acordo com cabeçalho indicado na matriz/emoregador
            With oFilial
                .CodEmpresa = HSIS.CodEmpresa
                .NroFilial = iFilialResp
                .Habilitado = 9
                .TotalSet = False
                .MontaSet()
                'Teste para leitura
                If .Retorno = 0 Then
                    'Verifica se tipo de empresa é CNPJ
                    If VB.Val(sTipoEmpresa) = 1 Then
                        sNrInEmpresa = .CGCCompleto
                    Else
                        sNrInEmpresa = .CPFNumero
                    End If
                End If
            End With
            'Busca do parâmetro de empresa para apuração de validade
            With oParFil
                .FilCodEmpresa = HSIS.CodEmpresa
                .FilNroFilial = iFilialResp
                .FilNroSequencial = 1
                .MontaSet()
                ' Parameter 1 supplies the start of validity and parameter 20 the legal nature.
                ' Both are optional, but parameter 630 is required.
                If .Retorno = 0 Then dtIniValidade = .FilConteudoParam
                'Busca do parâmetro de empresa para a natureza jurídica 17/12/2015
                .FilCodEmpresa = HSIS.CodEmpresa
                .FilNroFilial = iFilialResp
                .FilNroSequencial = 20
                .MontaSet()
                If .Retorno = 0 Then sNatJuridica = .FilConteudoParam
                'Busca do parâmetro de empresa para o identificador do ambiente de informação 16/03/2018
                .FilCodEmpresa = HSIS.CodEmpresa
                .FilNroFilial = iFilialResp
                .FilNroSequencial = 630
                .MontaSet()
                If .Retorno = 0 Then
                    iIdentifAmbiente = .FilConteudoParam
                Else
                    MsgBox6("Informe o parametro de Filial nº 630", MsgBoxStyle.Information)
                    GoTo Erro_Subrotina
                End If
            End With
        End If
        'Chama rotina de geração de itens de eventos de mapa de riscos em detrimento aos lotados (S-2210)
        Call F_LEGAIS.CR_sGeraMapaRiscosDetalhado(P_EmpExMed, txeDataInicial.FormattedText, txeDataFinal.FormattedText, sTipoEmpresa)
        'Monta string de pesquisa para a tabela de S-2240 ESO_SAU_LOT_CARGO_RISCO
        sComando = "SELECT DISTINCT  emrCodAmbiente"
        sComando = sComando & " FROM ESO_SAU_LOT_CARGO_RISCO"
        sComando = sComando & " WHERE "
        ' Single quotes are doubled so the company code stays inside the SQL literal.
        sComando = sComando & " emrCodEmpresa ='" & Replace(HSIS.CodEmpresa, "'", "''") & "'"
        sComando = sComando & " ORDER BY  emrCodAmbiente ASC"
        'Executa query de pesquisa e grava histórico
        rs = HSIS.BDConexao.Execute(sComando)
        'Executa loop na tabela para definir o percentual de progresso
        iQtdReg = 0
        Do While Not rs.EOF
            iQtdReg = iQtdReg + 1
            rs.MoveNext()
        Loop
        If iQtdReg <> 0 Then
            'Obtem percentual de progresso
            dPercent = 100 / iQtdReg
            iPercent = 0
        End If
        'Teste de consistência de processamento
        If iQtdReg = 0 Then
            MsgBox6("Não há mapa de riscos a ser processado para esta competência!", MsgBoxStyle.Critical, "Crítica")
            GoTo Erro_Subrotina
        End If
        'Pesquisa ambiente de trabalho no mapa de risco
        rs.Close()
        rs = HSIS.BDConexao.Execute(sComando)
        Do While Not rs.EOF
            'Busca ambiente de trabalho gravados no mapa de risco S-2240
            With oEsoSLCRisco
                .CodEmpresa = HSIS.CodEmpresa
                .CodAmbiente = rs.Fields("emrCodAmbiente").Value
                .TotalSet = True
                .MontaSet(P_EmpExMed)
            End With
            ' MontaSet with TotalSet True positions on the first row of this environment. The
            ' LeProximo loop below reads every remaining row, so Retorno is nonzero when the body
            ' ends and this loop runs once per environment.
            Do While oEsoSLCRisco.Retorno = 0
                Call sBuscaHistorico(oEsoSLCRisco.CodEmpresa, oEsoSLCRisco.NroFilial, oEsoSLCRisco.CodAmbiente)
                'Inicializa variáveis de controle para o evento S-1060
                For iPosElemento = 0 To 40
                    iAlterCodEvento(iPosElemento) = False
                Next iPosElemento
                bDadoAlterado = False
                'Verifica alterações em relação ao histórico de ambientes de trabalho
                With oEsoS1060
                    .DataGeracao = dDataAtual
                    .HoraGeracao = sHoraGeracao
                    .CodEmpresa = oEsoSLCRisco.CodEmpresa
                    .NroFilial = oEsoSLCRisco.NroFilial
                    .CodAmbiente = oEsoSLCRisco.CodAmbiente
                    .IdentAmbiente = "0"
                    .Exportado = ""
                    .Evento = "S-1060"
                    .versao = ""
                    .tpAmb = iIdentifAmbiente
                    .procEmi = 1
                    .verProc = "Mitadex_" & HSIS.VERSAO
                    .tpInscricao = VB.Val(sTipoEmpresa)
                    'Verifica tipo de inscrição da empresa
                    If .tpInscricao = 1 Then
                        ' The four listed legal natures keep the full number. Any other keeps the
                        ' first 8 characters, for example "12345678000190" becomes "12345678".
                        Select Case sNatJuridica
                            Case 1015, 1040, 1074, 1163 'Pessoa Física
                                'Grava o CNPJ completo 23/11/2016
                                .nrInscricao = sNrInEmpresa
                            Case Else ' Entidade não é Pessoa Física(Empresário), grava CNPJ-Raiz
                                'Grava o Cnpj-Raíz (8 primeiros digitos) 17/12/2015
                                .nrInscricao = Microsoft.VisualBasic.Left(sNrInEmpresa, 8)
                        End Select
                    Else
                        'Grava o Cpf do Empregador 19/04/2016
                        .nrInscricao = sNrInEmpresa
                    End If
                    'Validade do arquivo de exportação
                    If bHistAnterior = False Then
                        'Validade do registro de S-1005 sem histórico
                        .dtIniValidade = dtIniValidade
                        ' The start of validity is the later of the parameter date and the
                        ' competence, compared as text. This works only while both are zero-padded
                        ' "yyyy-mm". For example, "2019-07" is greater than "2019-03", so the
                        ' competence is used.
                        If (Microsoft.VisualBasic.Left(txeCompet.Text, 4) & "-" & Microsoft.VisualBasic.Right(txeCompet.Text, 2)) > dtIniValidade Then
                            .dtIniValidade = Microsoft.VisualBasic.Left(txeCompet.Text, 4) & "-" & Microsoft.VisualBasic.Right(txeCompet.Text, 2)
                        End If
                        .dtFimValidade = ""
                    Else
                        'Não há data de início da validade no arquivo de exportação, pois registro está sendo alterado
                        .dtIniValidade = Microsoft.VisualBasic.Left(txeCompet.Text, 4) & "-" & Microsoft.VisualBasic.Right(txeCompet.Text, 2)
                        .dtFimValidade = ""
                    End If
                    'Verifica existência da data de validade
                    If IsNumeric6(Microsoft.VisualBasic.Left(.dtIniValidade, 4)) = False Then
                        .dtIniValidade = ""
                    End If
                    If IsNumeric6(Microsoft.VisualBasic.Left(.dtFimValidade, 4)) = False Then
                        .dtFimValidade = ""
                    End If
                    'Teste para data do último evento maior que a data de Validade 04/03/2010
                    If Format6(oEsoSLCRisco.DataRegistro, "yyyy/mm/dd") > Format6(dtIniValidade, "yyyy/mm/dd") Then
                        dtIniValidade = Year(oEsoSLCRisco.DataRegistro) & "-" & Format6(Month(CDate(oEsoSLCRisco.DataRegistro)), "0#")
                    End If
                    'Grava tipo de inscrição do local de trabalho
                    .tpInscAmbiente = oEsoSLCRisco.TpInscr
                    ' Each compared field sets its own position in the change key: 19 through 22
                    ' here, and 23 to 25 for the factor list.
                    If .tpInscAmbiente <> HtpInscAmbiente Then
                        bDadoAlterado = True
                        iAlterCodEvento(19) = 1
                    End If
                    .nrInscAmbiente = ESO_Valida_Texto(ByVal6(oEsoSLCRisco.NrInscr), 15)
                    If .nrInscAmbiente <> HnrInscAmbiente Then
                        bDadoAlterado = True
                        iAlterCodEvento(20) = 1
                    End If
                    'Grava local de trabalho
                    .LocalAmbiente = oEsoSLCRisco.LocalAmbiente
                    If .LocalAmbiente <> HLocalAmbiente Then
                        bDadoAlterado = True
                        iAlterCodEvento(21) = 1
                    End If
                    'Grava descrição do ambiente de trabalho
                    .DescrAmbiente = ESO_Valida_Texto(oEsoSLCRisco.DescrAmbiente0 & oEsoSLCRisco.DescrAmbiente1 & oEsoSLCRisco.DescrAmbiente2 & oEsoSLCRisco.DescrAmbiente3, 999)
                    If .DescrAmbiente <> HDescrAmbiente Then
                        bDadoAlterado = True
                        iAlterCodEvento(22) = 1
                    End If
                    'Ler e carrega a matriz de fator de risco x código de risco x denominação do risco
                    ReDim vCodFatorRisco(0 To 0)
                    ReDim vCodGrupoRisco(0 To 0)
                    ReDim vCodRisco(0 To 0)
                    ReDim vDenominacaoRisco(0 To 0)
                    ReDim vDataEliminacaoRisco(0 To 0)
                    ' Factor codes are joined with "%" in read order, for example "A%B%C". The
                    ' whole string is compared with the history, so a change in order also counts
                    ' as a change.
                    sListaFatorRisco = oEsoSLCRisco.CodFtRiscoAmb
                    ReDim Preserve vCodFatorRisco(0 To 1)
                    ReDim Preserve vCodGrupoRisco(0 To 1)
                    ReDim Preserve vCodRisco(0 To 1)
                    ReDim Preserve vDenominacaoRisco(0 To 1)
                    ReDim Preserve vDataEliminacaoRisco(0 To 1)
                    vCodFatorRisco(1) = ESO_Valida_Texto(ByVal6(oEsoSLCRisco.CodFtRiscoAmb), 10)
                    vCodGrupoRisco(1) = oEsoSLCRisco.CodGrupoRisco
                    vCodRisco(1) = oEsoSLCRisco.CodRisco
                    vDenominacaoRisco(1) = oEsoSLCRisco.DenominacaoRisco
                    vDataEliminacaoRisco(1) = oEsoSLCRisco.DataEliminacaoRisco
                    iIndice = 1
                    ' This advances the same object that controls the outer loop, so all risk rows
                    ' of the environment are consumed here.
                    oEsoSLCRisco.LeProximo()
                    Do While oEsoSLCRisco.Retorno = 0
                        sListaFatorRisco = sListaFatorRisco & "%" & oEsoSLCRisco.CodFtRiscoAmb
                        iIndice = iIndice + 1
                        ReDim Preserve vCodFatorRisco(0 To iIndice)
                        ReDim Preserve vCodGrupoRisco(0 To iIndice)
                        ReDim Preserve vCodRisco(0 To iIndice)
                        ReDim Preserve vDenominacaoRisco(0 To iIndice)
                        ReDim Preserve vDataEliminacaoRisco(0 To iIndice)
                        vCodFatorRisco(iIndice) = ESO_Valida_Texto(ByVal6(oEsoSLCRisco.CodFtRiscoAmb), 10)
                        vCodGrupoRisco(iIndice) = oEsoSLCRisco.CodGrupoRisco
                        vCodRisco(iIndice) = oEsoSLCRisco.CodRisco
                        vDenominacaoRisco(iIndice) = oEsoSLCRisco.DenominacaoRisco
                        vDataEliminacaoRisco(iIndice) = oEsoSLCRisco.DataEliminacaoRisco
                        oEsoSLCRisco.LeProximo()
                    Loop
                    'Testa se o fator de risco está eliminado, mas ainda não exportado 29/09/2017
                    iEliminado = 0
                    ' This counts the factors whose elimination date falls inside the selected
                    ' range, with both ends included. Dates are compared as "yyyy/mm/dd" text.
                    For iIndice = 1 To UBound6(vCodFatorRisco)
                        If IsDate6(vDataEliminacaoRisco(iIndice)) = True Then
                            If (Format6(vDataEliminacaoRisco(iIndice), "yyyy/mm/dd") >= Format6(txeDataInicial.FormattedText, "yyyy/mm/dd") And Format6(vDataEliminacaoRisco(iIndice), "yyyy/mm/dd") <= Format6(txeDataFinal.FormattedText, "yyyy/mm/dd")) Then
                                iEliminado = iEliminado + 1
                                bDadoAlterado = True
                            End If
                        End If
                    Next iIndice
                    'Verifica alteração da lista de fator de risco no histórico
                    If sListaFatorRisco <> HlstFatorRisco Then
                        bDadoAlterado = True
                        iAlterCodEvento(23) = 1
                        iAlterCodEvento(24) = 1
                        iAlterCodEvento(25) = 1
                    End If
                    'Grava a data de validade nos dados a serem enviados ao arquivo XML e o tipo de operação
                    .dtIniNovaValidadeAlt = ""
                    .dtFimNovaValidadeAlt = ""
                    If bHistAnterior = False Then
                        bAtivaProgressao = False
                        .Operacao = "I"
                        iReg = iReg + 1
                        .IndExportacao = "S"
                        ' An inclusion with no history carries a key of 40 zeros, the same length
                        ' as the key built from the flags.
                        .ChaveAlteracao = String6(40, "0")
                        .nroRecibo = ""
                        iItem = 0
                        'Acrescenta lista de fator de risco
                        For iIndice = 1 To UBound6(vCodFatorRisco)
                            .codFatorRisco = vCodFatorRisco(iIndice)
                            .CodGrupoRisco = vCodGrupoRisco(iIndice)
                            .CodRisco = vCodRisco(iIndice)
                            .DenominacaoRisco = vDenominacaoRisco(iIndice)
                            ' The condition does not depend on iIndice. When every factor was
                            ' eliminated inside the range, every item gets the end date, taken as
                            ' the year and month of today. For example, 3 factors that are all
                            ' eliminated give iEliminado = 3.
                            If iEliminado = UBound6(vCodFatorRisco) Then
                                'Inclui a data do fim da validade do registro no último item do grupo de fator de risco 27/06/2019
                                .dtFimValidade = Year(dDataAtual) & "-" & Format6(Month(dDataAtual), "0#")
                            End If
                            iItem = iItem + 1
                            ' An item whose key already exists is not saved again, so running the
                            ' same date and time twice adds no duplicates. The idEvento is
                            ' requested only for the first item, so all items of the environment
                            ' share it.
                            If .BuscaChave = False Then
                                If iItem = 1 Then
                                    .idEvento = oModObj.CR_f77GetIdEvento(VB.Val(sTipoEmpresa), .nrInscricao, ByVal6(.Evento))
                                End If
                                .Salva(1)
                            End If
                        Next iIndice
                    Else
                        'Ambiente já foi incluído no histórico, mas não foi exportado
                        If bDadoAlterado = True Then
                            .BuscaChaveHistorico()
                            bAtivaProgressao = False
                            .Operacao = "I"
                            iReg = iReg + 1
                            .IndExportacao = "S"
                            .ChaveAlteracao = ""
                            For iPosElemento = 1 To 40
                                .ChaveAlteracao = .ChaveAlteracao & iAlterCodEvento(iPosElemento)
                            Next iPosElemento
                            iItem = 0
                            'Acrescenta lista de fator de risco
                            For iIndice = 1 To UBound6(vCodFatorRisco)
                                .codFatorRisco = vCodFatorRisco(iIndice)
                                .CodGrupoRisco = vCodGrupoRisco(iIndice)
                                .CodRisco = vCodRisco(iIndice)
                                .DenominacaoRisco = vDenominacaoRisco(iIndice)
                                ' Same rule as on inclusion: the end date is set only when all
                                ' factors were eliminated in the selected range.
                                If iEliminado = UBound6(vCodFatorRisco) Then
                                    'Inclui a data do fim da validade do registro no último item do grupo de fator de risco 27/06/2019
                                    .dtFimValidade = Year(dDataAtual) & "-" & Format6(Month(dDataAtual), "0#")
                                End If
                                .nroRecibo = ""
                                iItem = iItem + 1
                                If .BuscaChave = False Then
                                    If iItem = 1 Then
                                        .idEvento = oModObj.CR_f77GetIdEvento(VB.Val(sTipoEmpresa), .nrInscricao, ByVal6(.Evento))
                                    End If
                                    .Salva(1)
                                End If
                            Next iIndice
                            'Exclui o registro cuja data inicial de validade foi alterada
                            If .dtIniValidade = HdtIniValidade Then
                                ' The arrays are refilled from the history record. From here on
                                ' they hold the old factors, not the ones read from the risk map.
                                .BuscaRegHistorico()
                                'Ler e carrega a matriz de fator de risco x código de risco x denominação do risco
                                ReDim vCodFatorRisco(0 To 0)
                                ReDim vCodGrupoRisco(0 To 0)
                                ReDim vCodRisco(0 To 0)
                                ReDim vDenominacaoRisco(0 To 0)
                                ReDim vDataEliminacaoRisco(0 To 0)
                                sListaFatorRisco = .codFatorRisco
                                ReDim Preserve vCodFatorRisco(0 To 1)
                                ReDim Preserve vCodGrupoRisco(0 To 1)
                                ReDim Preserve vCodRisco(0 To 1)
                                ReDim Preserve vDenominacaoRisco(0 To 1)
                                ReDim Preserve vDataEliminacaoRisco(0 To 1)
                                vCodFatorRisco(1) = .codFatorRisco
                                vCodGrupoRisco(1) = .CodGrupoRisco
                                vCodRisco(1) = .CodRisco
                                vDenominacaoRisco(1) = .DenominacaoRisco
                                iIndice = 1
                                .LeProximo()
                                Do While .Retorno = 0
                                    sListaFatorRisco = sListaFatorRisco & "%" & .codFatorRisco
                                    iIndice = iIndice + 1
                                    ReDim Preserve vCodFatorRisco(0 To iIndice)
                                    ReDim Preserve vCodGrupoRisco(0 To iIndice)
                                    ReDim Preserve vCodRisco(0 To iIndice)
                                    ReDim Preserve vDenominacaoRisco(0 To iIndice)
                                    ReDim Preserve vDataEliminacaoRisco(0 To iIndice)
                                    vCodFatorRisco(iIndice) = .codFatorRisco
                                    vCodGrupoRisco(iIndice) = .CodGrupoRisco
                                    vCodRisco(iIndice) = .CodRisco
                                    vDenominacaoRisco(iIndice) = .DenominacaoRisco
                                    .LeProximo()
                                Loop
                                .DataGeracao = dDataAtual
                                .HoraGeracao = sHoraGeracao
                                bAtivaProgressao = False
                                .Operacao = "E"
                                iExcluidos = iExcluidos + 1
                                .IndExportacao = "S"
                                .ChaveAlteracao = ""
                                .Exportado = ""
                                iItem = 0
                                .nroRecibo = ""
                                For iIndice = 1 To UBound6(vCodFatorRisco)
                                    .codFatorRisco = vCodFatorRisco(iIndice)
                                    .CodGrupoRisco = vCodGrupoRisco(iIndice)
                                    .CodRisco = vCodRisco(iIndice)
                                    .DenominacaoRisco = vDenominacaoRisco(iIndice)
                                    iItem = iItem + 1
                                    If .BuscaChave = False Then
                                        If iItem = 1 Then
                                            .idEvento = oModObj.CR_f77GetIdEvento(VB.Val(sTipoEmpresa), .nrInscricao, ByVal6(.Evento))
                                        End If
                                        .Salva(1)
                                    End If
                                Next iIndice
                            Else
                                'Altera o registro original com nova data de validade de acordo com competência informada
                                .BuscaRegHistorico()
                                'Ler e carrega a matriz de fator de risco x código de risco x denominação do risco
                                ReDim vCodFatorRisco(0 To 0)
                                ReDim vCodGrupoRisco(0 To 0)
                                ReDim vCodRisco(0 To 0)
                                ReDim vDenominacaoRisco(0 To 0)
                                ReDim vDataEliminacaoRisco(0 To 0)
                                sListaFatorRisco = .codFatorRisco
                                ReDim Preserve vCodFatorRisco(0 To 1)
                                ReDim Preserve vCodGrupoRisco(0 To 1)
                                ReDim Preserve vCodRisco(0 To 1)
                                ReDim Preserve vDenominacaoRisco(0 To 1)
                                ReDim Preserve vDataEliminacaoRisco(0 To 1)
                                vCodFatorRisco(1) = .codFatorRisco
                                vCodGrupoRisco(1) = .CodGrupoRisco
                                vCodRisco(1) = .CodRisco
                                vDenominacaoRisco(1) = .DenominacaoRisco
                                iIndice = 1
                                .LeProximo()
                                Do While .Retorno = 0
                                    sListaFatorRisco = sListaFatorRisco & "%" & .codFatorRisco
                                    iIndice = iIndice + 1
                                    ReDim Preserve vCodFatorRisco(0 To iIndice)
                                    ReDim Preserve vCodGrupoRisco(0 To iIndice)
                                    ReDim Preserve vCodRisco(0 To iIndice)
                                    ReDim Preserve vDenominacaoRisco(0 To iIndice)
                                    ReDim Preserve vDataEliminacaoRisco(0 To iIndice)
                                    vCodFatorRisco(iIndice) = .codFatorRisco
                                    vCodGrupoRisco(iIndice) = .CodGrupoRisco
                                    vCodRisco(iIndice) = .CodRisco
                                    vDenominacaoRisco(iIndice) = .DenominacaoRisco
                                    .LeProximo()
                                Loop
                                .DataGeracao = dDataAtual
                                .HoraGeracao = sHoraGeracao
                                bAtivaProgressao = False
                                .Operacao = "A"
                                i = i + 1
                                .IndExportacao = "S"
                                .ChaveAlteracao = ""
                                .Exportado = ""
                                .dtIniNovaValidadeAlt = .dtIniValidade
                                'Prepara a data fim para fechar o registro excluído lógicamente
                                iAno = Val(Microsoft.VisualBasic.Left(txeCompet.Text, 4))
                                iMes = Val(Microsoft.VisualBasic.Right(txeCompet.Text, 2))
                                iMes = iMes - 1
                                If iMes = 0 Then
                                    iMes = 12
                                    iAno = iAno - 1
                                End If
                                .dtFimNovaValidadeAlt = Format6(iAno, "000#") & "-" & Format6(iMes, "0#")
                                'Identifica as colunas alteradas
                                For iPosElemento = 0 To 40
                                    iAlterCodEvento(iPosElemento) = False
                                Next iPosElemento
                                ' Only position 30 is flagged on the change row.
                                iAlterCodEvento(30) = 1
                                For iPosElemento = 1 To 40
                                    .ChaveAlteracao = .ChaveAlteracao & iAlterCodEvento(iPosElemento)
                                Next iPosElemento
                                .nroRecibo = ""
                                iItem = 0
                                For iIndice = 1 To UBound6(vCodFatorRisco)
                                    .codFatorRisco = vCodFatorRisco(iIndice)
                                    .CodGrupoRisco = vCodGrupoRisco(iIndice)
                                    .CodRisco = vCodRisco(iIndice)
                                    .DenominacaoRisco = vDenominacaoRisco(iIndice)
                                    iItem = iItem + 1
                                    If .BuscaChave = False Then
                                        If iItem = 1 Then
                                            .idEvento = oModObj.CR_f77GetIdEvento(VB.Val(sTipoEmpresa), .nrInscricao, ByVal6(.Evento))
                                        End If
                                        .Salva(1)
                                    End If
                                    ' The key is cleared after each pass, so only the first item
                                    ' saved in this loop carries the 40-digit key.
                                    .ChaveAlteracao = "" 'Garante que o registro não terá alterações após o processamento dos registros alterados exportados 01/07/2014
                                Next iIndice
                            End If
                        End If
                    End If
                End With
                'Conta registro para efeito da progressão de gravação da tabela de exportação
                iPercent = iPercent + 1
                'Barra de progressão
                oProgresso.CR_iTituloProcesso = "Processando ...Filial: " & oEsoSLCRisco.NroFilial
                oProgresso.CR_SetProgresso("Atualização Estabelecimentos (S-1060)...", CShort(iPercent * dPercent))
                DoEvents6()
            Loop 'Do While oEsoSLCRisco.Retorno = 0
            rs.MoveNext()
        Loop
        ' Written only when no environment produced any row.
        If bAtivaProgressao = True Then
            oResumo.CR_GravaTexto("O evento S-1060 NÃO foi gerado por não haver alterações nos dados!")
        End If
        'Carrega a lista dos empregados com alteração cadastral no grid
        Call sCarregaLista()
        'Resumo de processamento
        If iReg + i + iExcluidos <> 0 Then
            oResumo.CR_GravaTexto("Geração " & dDataAtual & " - " & sHoraGeracao)
            oResumo.CR_GravaTexto(" ")
        End If
        oResumo.CR_GravaTexto("Total de Registros Incluidos...................: " & iReg)
        oResumo.CR_GravaTexto("Total de Registros Alterados...................: " & i)
        oResumo.CR_GravaTexto("Total de Registros Excluidos...................: " & iExcluidos)
        oResumo.CR_GravaTexto("Total Geral de Registros Processados...........: " & iReg + i + iExcluidos)
        oResumo.CR_GravaTexto(" ")
        oResumo.CR_GravaTexto("FIM DA GERAÇÃO DO ARQUIVO " & Today & " - " & TimeOfDay)
        oResumo.CR_ExibeResumo(True)
        If iArquivo <> 0 Then
            FileClose6(iArquivo)
        End If
        oResumo = Nothing
' Reached on normal completion, on the early jumps and after an error. It closes the progress
' window and restores the cursor.
Erro_Subrotina:
        FechaRecordset(rs)
        oProgresso.CR_Termina()
        'Define a posição do cursor
        MyBase.MousePointer = VBRUN.MousePointerConstants.vbDefault
        Exit Sub
AtualizacaoErr:
        oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "S-1060 Atualização Estabelecimentos", 0)
        Resume Erro_Subrotina
        Resume
	End Sub
End Class
