' Fills the TbHmlg table with the opening and closing text of every XML element in an
' employer/employee document, and loads lstFilial with the branches of the companies chosen in
' lstEmpresa. sAlimTags only writes strings into numbered TbHmlg slots, and those slots hold
' nothing until it runs. sListaFilial leaves the chosen company codes in EmpSel as a quoted,
' comma-separated list. It relies on the shared HSIS connection and user data, the restriction
' type in oModObj, and oErr for messages and error handling.
Partial Friend Class f77HomologNet

    Inherits VBLibrary.VB6Form


    ''' <summary>
    ''' Each TbHmlg(n) pairs TagInicio with TagFim. When TagFim is empty, the slot stands for a
    ''' whole opening or closing container tag. When both are set, the pair wraps a single leaf
    ''' element, so any text placed between them becomes that element's content. The leading spaces
    ''' are part of the strings, so the indentation of the output comes from here. Slot numbers, not
    ''' the order of assignment, decide which tag is which. Slots 136-139 and 141-149 are not
    ''' assigned here.
    ''' </summary>
    Private Sub sAlimTags()
        ' Slots 1 to 127 cover the employee block: 1 opens Empregado and 127 closes it, with the
        ' address, CTPS data and Contratos nested in between.
        TbHmlg(1).TagInicio = "   <Empregado>"
        TbHmlg(1).TagFim = ""

        TbHmlg(2).TagInicio = "     <NRPisPasep>"
        TbHmlg(2).TagFim = "</NRPisPasep>"
        TbHmlg(3).TagInicio = "     <NRCpf>"
        TbHmlg(3).TagFim = "</NRCpf>"
        TbHmlg(4).TagInicio = "     <NOEmpregado>"
        TbHmlg(4).TagFim = "</NOEmpregado>"
        TbHmlg(5).TagInicio = "     <DTNascimento>"
        TbHmlg(5).TagFim = "</DTNascimento>"
        TbHmlg(6).TagInicio = "     <NOMae>"
        TbHmlg(6).TagFim = "</NOMae>"

        ' The employee Endereco runs from 7 to 15. Slots 178 to 186 hold the same element names
        ' for a second Endereco with different indentation, so the two ranges are not
        ' interchangeable when layout matters.
        TbHmlg(7).TagInicio = "     <Endereco>"
        TbHmlg(7).TagFim = ""
        TbHmlg(8).TagInicio = "       <NRCep>"
        TbHmlg(8).TagFim = "</NRCep>"
        TbHmlg(9).TagInicio = "       <EDLogradouro>"
        TbHmlg(9).TagFim = "</EDLogradouro>"
        TbHmlg(10).TagInicio = "      <NREndereco>"
        TbHmlg(10).TagFim = "</NREndereco>"
        TbHmlg(11).TagInicio = "      <DSComplemento>"
        TbHmlg(11).TagFim = "</DSComplemento>"
        TbHmlg(12).TagInicio = "      <NOBairro>"
        TbHmlg(12).TagFim = "</NOBairro>"
        TbHmlg(13).TagInicio = "      <NOMunicipio>"
        TbHmlg(13).TagFim = "</NOMunicipio>"
        TbHmlg(14).TagInicio = "      <SGUF>"
        TbHmlg(14).TagFim = "</SGUF>"
        ' Closing tags are stored in TagInicio with an empty TagFim, the same shape as container
        ' openers.
        TbHmlg(15).TagInicio = "    </Endereco>"
        TbHmlg(15).TagFim = ""

        TbHmlg(16).TagInicio = "    <NRCtps>"
        TbHmlg(16).TagFim = "</NRCtps>"
        TbHmlg(17).TagInicio = "    <NRSerieCTPS>"
        TbHmlg(17).TagFim = "</NRSerieCTPS>"
        TbHmlg(18).TagInicio = "    <SGUfCtps>"
        TbHmlg(18).TagFim = "</SGUfCtps>"

        ' Contratos opens at 19 and Contrato at 20, and they close at 126 and 125, so every slot
        ' from 21 to 124 sits inside a single Contrato.
        TbHmlg(19).TagInicio = "    <Contratos>"
        TbHmlg(19).TagFim = ""

        TbHmlg(20).TagInicio = "      <Contrato>"
        TbHmlg(20).TagFim = ""
        TbHmlg(21).TagInicio = "        <NRCbo>"
        TbHmlg(21).TagFim = "</NRCbo>"
        TbHmlg(22).TagInicio = "        <NRCnpjEslCees>"
        TbHmlg(22).TagFim = "</NRCnpjEslCees>"
        TbHmlg(23).TagInicio = "        <NRCodigoSindicalEslCees>"
        TbHmlg(23).TagFim = "</NRCodigoSindicalEslCees>"
        TbHmlg(24).TagInicio = "        <DTBaseCategoriaProfissional>"
        TbHmlg(24).TagFim = "</DTBaseCategoriaProfissional>"
        TbHmlg(25).TagInicio = "        <DTAdmissao>"
        TbHmlg(25).TagFim = "</DTAdmissao>"
        TbHmlg(26).TagInicio = "        <NRTrabalhoSemanal>"
        TbHmlg(26).TagFim = "</NRTrabalhoSemanal>"
        TbHmlg(27).TagInicio = "        <DTAvisoPrevio>"
        TbHmlg(27).TagFim = "</DTAvisoPrevio>"
        TbHmlg(28).TagInicio = "        <DTAfastamento>"
        TbHmlg(28).TagFim = "</DTAfastamento>"
        TbHmlg(29).TagInicio = "        <TPCausaAfastamento>"
        TbHmlg(29).TagFim = "</TPCausaAfastamento>"
        TbHmlg(30).TagInicio = "        <TPContratoTrabalho>"
        TbHmlg(30).TagFim = "</TPContratoTrabalho>"
        TbHmlg(31).TagInicio = "        <TPComprovacaoEmpregoDuranteAvisoPrevio>"
        TbHmlg(31).TagFim = "</TPComprovacaoEmpregoDuranteAvisoPrevio>"
        TbHmlg(32).TagInicio = "        <TPEmpregadoDispensadoAvisoPrevio>"
        TbHmlg(32).TagFim = "</TPEmpregadoDispensadoAvisoPrevio>"
        TbHmlg(33).TagInicio = "        <VLPensaoAlimenticiaTRCT>"
        TbHmlg(33).TagFim = "</VLPensaoAlimenticiaTRCT>"
        TbHmlg(34).TagInicio = "        <PCPensaoAlimenticiaTRCT>"
        TbHmlg(34).TagFim = "</PCPensaoAlimenticiaTRCT>"
        TbHmlg(35).TagInicio = "        <PCPensaoAlimenticiaFGTS>"
        TbHmlg(35).TagFim = "</PCPensaoAlimenticiaFGTS>"
        TbHmlg(36).TagInicio = "        <TPCategoriaTrabalhador>"
        TbHmlg(36).TagFim = "</TPCategoriaTrabalhador>"
        TbHmlg(37).TagInicio = "        <NRDependentesIR>"
        TbHmlg(37).TagFim = "</NRDependentesIR>"
        TbHmlg(38).TagInicio = "        <NRDependentesSalarioFamilia>"
        TbHmlg(38).TagFim = "</NRDependentesSalarioFamilia>"
        TbHmlg(39).TagInicio = "        <DTTerminoContratoPrazoDeterminado>"
        TbHmlg(39).TagFim = "</DTTerminoContratoPrazoDeterminado>"
        TbHmlg(40).TagInicio = "        <TPContratoTempoParcial>"
        TbHmlg(40).TagFim = "</TPContratoTempoParcial>"
        TbHmlg(41).TagInicio = "        <TPTrabalhador>"
        TbHmlg(41).TagFim = "</TPTrabalhador>"
        TbHmlg(42).TagInicio = "        <DTQuitacaoRescisao>"
        TbHmlg(42).TagFim = "</DTQuitacaoRescisao>"


        ' Ferias holds one PeriodoAquisitivo (44-49). The name NRFaltas at 48 recurs at 104 inside
        ' Desconto, so the slot number, not the element name, tells which one is meant.
        TbHmlg(43).TagInicio = "        <Ferias>"
        TbHmlg(43).TagFim = ""
        TbHmlg(44).TagInicio = "          <PeriodoAquisitivo>"
        TbHmlg(44).TagFim = ""
        TbHmlg(45).TagInicio = "            <DTInicio>"
        TbHmlg(45).TagFim = "</DTInicio>"
        TbHmlg(46).TagInicio = "            <DTFim>"
        TbHmlg(46).TagFim = "</DTFim>"
        TbHmlg(47).TagInicio = "            <TPQuitacaoFerias>"
        TbHmlg(47).TagFim = "</TPQuitacaoFerias>"
        TbHmlg(48).TagInicio = "            <NRFaltas>"
        TbHmlg(48).TagFim = "</NRFaltas>"
        TbHmlg(49).TagInicio = "          </PeriodoAquisitivo>"
        TbHmlg(49).TagFim = ""
        TbHmlg(50).TagInicio = "        </Ferias>"
        TbHmlg(50).TagFim = ""

        ' DecimosTerceiros holds two DecimoTerceiro blocks: 52-59 wraps the FaltasInjustificadas
        ' list and 60-63 holds NRAno and STPago. Slots 52 and 60 carry identical text, as do 59
        ' and 63.
        TbHmlg(51).TagInicio = "        <DecimosTerceiros>"
        TbHmlg(51).TagFim = ""
        TbHmlg(52).TagInicio = "          <DecimoTerceiro>"
        TbHmlg(52).TagFim = ""
        TbHmlg(53).TagInicio = "            <FaltasInjustificadas>"
        TbHmlg(53).TagFim = ""
        TbHmlg(54).TagInicio = "              <FaltaInjustificada>"
        TbHmlg(54).TagFim = ""

        ' DTAnoMes is also defined at 74 with less indentation; 55 belongs inside
        ' FaltaInjustificada and 74 inside Salario.
        TbHmlg(55).TagInicio = "                 <DTAnoMes>"
        TbHmlg(55).TagFim = "</DTAnoMes>"
        TbHmlg(56).TagInicio = "                 <NRFalta>"
        TbHmlg(56).TagFim = "</NRFalta>"

        TbHmlg(57).TagInicio = "              </FaltaInjustificada>"
        TbHmlg(57).TagFim = ""
        TbHmlg(58).TagInicio = "            </FaltasInjustificadas>"
        TbHmlg(58).TagFim = ""
        TbHmlg(59).TagInicio = "          </DecimoTerceiro>"
        TbHmlg(59).TagFim = ""

        TbHmlg(60).TagInicio = "          <DecimoTerceiro>"
        TbHmlg(60).TagFim = ""
        TbHmlg(61).TagInicio = "            <NRAno>"
        TbHmlg(61).TagFim = "</NRAno>"
        TbHmlg(62).TagInicio = "            <STPago>"
        TbHmlg(62).TagFim = "</STPago>"
        TbHmlg(63).TagInicio = "          </DecimoTerceiro>"
        TbHmlg(63).TagFim = ""
        TbHmlg(64).TagInicio = "        </DecimosTerceiros>"
        TbHmlg(64).TagFim = ""


        ' Movimentacoes (65-70) holds one Movimentacao made of CDMotivo and DTMovimentacao.
        TbHmlg(65).TagInicio = "        <Movimentacoes>"
        TbHmlg(65).TagFim = ""
        TbHmlg(66).TagInicio = "          <Movimentacao>"
        TbHmlg(66).TagFim = ""
        TbHmlg(67).TagInicio = "            <CDMotivo>"
        TbHmlg(67).TagFim = "</CDMotivo>"
        TbHmlg(68).TagInicio = "            <DTMovimentacao>"
        TbHmlg(68).TagFim = "</DTMovimentacao>"

        TbHmlg(69).TagInicio = "          </Movimentacao>"
        TbHmlg(69).TagFim = ""
        TbHmlg(70).TagInicio = "        </Movimentacoes>"
        TbHmlg(70).TagFim = ""

        ' Financeiro runs from 71 to 100. Salarios/Salario (72-97) nests Rubricas (77-87) and
        ' RubricasExternas (88-95), and two leaf values at 98 and 99 follow before the block
        ' closes.
        TbHmlg(71).TagInicio = "        <Financeiro>"
        TbHmlg(71).TagFim = ""
        TbHmlg(72).TagInicio = "          <Salarios>"
        TbHmlg(72).TagFim = ""
        TbHmlg(73).TagInicio = "            <Salario>"
        TbHmlg(73).TagFim = ""
        TbHmlg(74).TagInicio = "              <DTAnoMes>"
        TbHmlg(74).TagFim = "</DTAnoMes>"
        TbHmlg(75).TagInicio = "              <TPFormacao>"
        TbHmlg(75).TagFim = "</TPFormacao>"
        TbHmlg(76).TagInicio = "              <TPSalario>"
        TbHmlg(76).TagFim = "</TPSalario>"

        TbHmlg(77).TagInicio = "              <Rubricas>"
        TbHmlg(77).TagFim = ""
        TbHmlg(78).TagInicio = "                <Rubrica>"
        TbHmlg(78).TagFim = ""
        TbHmlg(79).TagInicio = "                  <CDTipoRubrica>"
        TbHmlg(79).TagFim = "</CDTipoRubrica>"
        TbHmlg(80).TagInicio = "                  <VLRubrica>"
        TbHmlg(80).TagFim = "</VLRubrica>"
        TbHmlg(81).TagInicio = "                  <NRSequencialProduto>"
        TbHmlg(81).TagFim = "</NRSequencialProduto>"
        TbHmlg(82).TagInicio = "                  <VLBaseCalculo>"
        TbHmlg(82).TagFim = "</VLBaseCalculo>"
        TbHmlg(83).TagInicio = "                  <NRQuantidadeProdutos>"
        TbHmlg(83).TagFim = "</NRQuantidadeProdutos>"
        TbHmlg(84).TagInicio = "                  <PCPercentualRubrica>"
        TbHmlg(84).TagFim = "</PCPercentualRubrica>"
        TbHmlg(85).TagInicio = "                  <NRHoras>"
        TbHmlg(85).TagFim = "</NRHoras>"

        TbHmlg(86).TagInicio = "                </Rubrica>"
        TbHmlg(86).TagFim = ""
        TbHmlg(87).TagInicio = "              </Rubricas>"
        TbHmlg(87).TagFim = ""

        ' CDIncidenteTributacao is defined both here at 92 and inside Outros at 121, with
        ' different indentation.
        TbHmlg(88).TagInicio = "              <RubricasExternas>"
        TbHmlg(88).TagFim = ""
        TbHmlg(89).TagInicio = "                <RubricaExterna>"
        TbHmlg(89).TagFim = ""
        TbHmlg(90).TagInicio = "                  <CDRubricaExterna>"
        TbHmlg(90).TagFim = "</CDRubricaExterna>"
        TbHmlg(91).TagInicio = "                  <VLVerbaRescisoria>"
        TbHmlg(91).TagFim = "</VLVerbaRescisoria>"
        TbHmlg(92).TagInicio = "                  <CDIncidenteTributacao>"
        TbHmlg(92).TagFim = "</CDIncidenteTributacao>"
        TbHmlg(93).TagInicio = "                  <CDIndicadorIntegracaoBaseCalculo>"
        TbHmlg(93).TagFim = "</CDIndicadorIntegracaoBaseCalculo>"

        TbHmlg(94).TagInicio = "                </RubricaExterna>"
        TbHmlg(94).TagFim = ""
        TbHmlg(95).TagInicio = "              </RubricasExternas>"
        TbHmlg(95).TagFim = ""

        TbHmlg(96).TagInicio = "            </Salario>"
        TbHmlg(96).TagFim = ""
        TbHmlg(97).TagInicio = "          </Salarios>"
        TbHmlg(97).TagFim = ""

        TbHmlg(98).TagInicio = "          <NRQuantidadeDsr>"
        TbHmlg(98).TagFim = "</NRQuantidadeDsr>"
        TbHmlg(99).TagInicio = "          <VLSalarioLiquidoMesAnteriorRescisao>"
        TbHmlg(99).TagFim = "</VLSalarioLiquidoMesAnteriorRescisao>"

        ' Desconto (101-124) holds the single-value leaves 102 to 116, followed by the Outros list
        ' (117-123) of coded entries.
        TbHmlg(100).TagInicio = "       </Financeiro>"
        TbHmlg(100).TagFim = ""
        TbHmlg(101).TagInicio = "       <Desconto>"
        TbHmlg(101).TagFim = ""
        TbHmlg(102).TagInicio = "         <VLAdiantamentoSalarial>"
        TbHmlg(102).TagFim = "</VLAdiantamentoSalarial>"
        TbHmlg(103).TagInicio = "         <VLAdiantamento13Salario>"
        TbHmlg(103).TagFim = "</VLAdiantamento13Salario>"
        TbHmlg(104).TagInicio = "         <NRFaltas>"
        TbHmlg(104).TagFim = "</NRFaltas>"
        TbHmlg(105).TagInicio = "         <VLValeTransporte>"
        TbHmlg(105).TagFim = "</VLValeTransporte>"
        TbHmlg(106).TagInicio = "         <VLValeAlimentacao>"
        TbHmlg(106).TagFim = "</VLValeAlimentacao>"
        TbHmlg(107).TagInicio = "         <VLReembolsoVT>"
        TbHmlg(107).TagFim = "</VLReembolsoVT>"
        TbHmlg(108).TagInicio = "         <VLReembolsoVA>"
        TbHmlg(108).TagFim = "</VLReembolsoVA>"
        TbHmlg(109).TagInicio = "         <VLCreditoConsignado>"
        TbHmlg(109).TagFim = "</VLCreditoConsignado>"
        TbHmlg(110).TagInicio = "         <VLIndenizacao>"
        TbHmlg(110).TagFim = "</VLIndenizacao>"
        TbHmlg(111).TagInicio = "         <VLContribuicaoPrevidenciaPrivada>"
        TbHmlg(111).TagFim = "</VLContribuicaoPrevidenciaPrivada>"
        TbHmlg(112).TagInicio = "         <VLContribuicaoFapi>"
        TbHmlg(112).TagFim = "</VLContribuicaoFapi>"
        TbHmlg(113).TagInicio = "         <VLContribuicaoSindicalLaboral>"
        TbHmlg(113).TagFim = "</VLContribuicaoSindicalLaboral>"
        TbHmlg(114).TagInicio = "         <VLOutrasDeducoesBaseCalculoIRRF>"
        TbHmlg(114).TagFim = "</VLOutrasDeducoesBaseCalculoIRRF>"
        TbHmlg(115).TagInicio = "         <VLCompensacaoDiasSalarioFeriasMesAfastamento>"
        TbHmlg(115).TagFim = "</VLCompensacaoDiasSalarioFeriasMesAfastamento>"
        TbHmlg(116).TagInicio = "         <VLComplementacaoIRRFRendimentoMesQuitacao>"
        TbHmlg(116).TagFim = "</VLComplementacaoIRRFRendimentoMesQuitacao>"

        ' Outros nests one Outro whose three leaves are CDOutro, VLDesconto and
        ' CDIncidenteTributacao.
        TbHmlg(117).TagInicio = "         <Outros>"
        TbHmlg(117).TagFim = ""
        TbHmlg(118).TagInicio = "           <Outro>"
        TbHmlg(118).TagFim = ""
        TbHmlg(119).TagInicio = "             <CDOutro>"
        TbHmlg(119).TagFim = "</CDOutro>"
        TbHmlg(120).TagInicio = "             <VLDesconto>"
        TbHmlg(120).TagFim = "</VLDesconto>"
        TbHmlg(121).TagInicio = "             <CDIncidenteTributacao>"
        TbHmlg(121).TagFim = "</CDIncidenteTributacao>"
        TbHmlg(122).TagInicio = "           </Outro>"
        TbHmlg(122).TagFim = ""
        TbHmlg(123).TagInicio = "         </Outros>"
        TbHmlg(123).TagFim = ""
        TbHmlg(124).TagInicio = "       </Desconto>"
        TbHmlg(124).TagFim = ""
        ' Slots 125 and 126 close Contrato and Contratos, and 127 closes Empregado. The Codigos
        ' list (128-134) and the root closing tag at 135 come after.
        TbHmlg(125).TagInicio = "     </Contrato>"
        TbHmlg(125).TagFim = ""
        TbHmlg(126).TagInicio = "   </Contratos>"
        TbHmlg(126).TagFim = ""

        '127
        TbHmlg(127).TagInicio = " </Empregado>"
        TbHmlg(127).TagFim = ""

        '128
        TbHmlg(128).TagInicio = " <Codigos>"
        TbHmlg(128).TagFim = ""
        '129
        TbHmlg(129).TagInicio = " <Codigo>"
        TbHmlg(129).TagFim = ""
        '130
        TbHmlg(130).TagInicio = " <TPCodigo>"
        TbHmlg(130).TagFim = "</TPCodigo>"
        '131
        TbHmlg(131).TagInicio = " <CDCodigo>"
        TbHmlg(131).TagFim = "</CDCodigo>"
        '132
        TbHmlg(132).TagInicio = " <DSCodigo>"
        TbHmlg(132).TagFim = "</DSCodigo>"
        '133
        TbHmlg(133).TagInicio = " </Codigo>"
        TbHmlg(133).TagFim = ""
        '134
        TbHmlg(134).TagInicio = " </Codigos>"
        TbHmlg(134).TagFim = ""

        '135
        TbHmlg(135).TagInicio = "</Empregador>"
        ' Slot 135 closes the Empregador root that 151 opens, so a well-formed document needs 151
        ' written before the employee slots and 135 after everything else.
        TbHmlg(135).TagFim = ""

        '140
        TbHmlg(140).TagInicio = "              <VLValor>"
        ' Slot 140 stands apart from the numbered blocks. Its indentation matches the Salario
        ' children at 74-76.
        TbHmlg(140).TagFim = "</VLValor>"

        ' Chr(34) inserts a double quote, giving an XML declaration with version 1.0 and
        ' ISO-8859-1 encoding. For the declaration to hold, the bytes written must use that
        ' encoding.
        TbHmlg(150).TagInicio = "<?xml version=" & Chr(34) & "1.0" & Chr(34) & " encoding=" & Chr(34) & "ISO-8859-1" & Chr(34) & " ?>"
        TbHmlg(150).TagFim = ""

        ' The root declares the default namespace and the standard XML Schema instance namespace.
        ' No element in the table carries a prefix, so every one falls into that default
        ' namespace.
        TbHmlg(151).TagInicio = "<Empregador xmlns=" & Chr(34) & "http://www.mte.gov.br/homolog-net_4_10" & Chr(34) & " xmlns:xsi=" & Chr(34) & "http://www.w3.org/2001/XMLSchema-instance" & Chr(34) & ">"
        TbHmlg(151).TagFim = ""

        ' DadosIniciais (152-169) wraps the jornada leaves and FormaCalculo (155-168).
        ' FormaCalculo groups the averaging settings for DecimoTerceiro, Ferias and AvisoPrevio.
        TbHmlg(152).TagInicio = "      <DadosIniciais>"
        TbHmlg(152).TagFim = ""

        TbHmlg(153).TagInicio = "        <TPJornadaCumpridaIntegralmente>"
        TbHmlg(153).TagFim = "</TPJornadaCumpridaIntegralmente>"
        TbHmlg(154).TagInicio = "        <TPJornadaSemana>"
        TbHmlg(154).TagFim = "</TPJornadaSemana>"

        TbHmlg(155).TagInicio = "        <FormaCalculo>"
        TbHmlg(155).TagFim = ""

        TbHmlg(156).TagInicio = "          <NRDuracaoAvisoPrevio>"
        TbHmlg(156).TagFim = "</NRDuracaoAvisoPrevio>"
        TbHmlg(157).TagInicio = "          <TPCalculoMediasVariaveisDecimoTerceiro>"
        TbHmlg(157).TagFim = "</TPCalculoMediasVariaveisDecimoTerceiro>"
        TbHmlg(158).TagInicio = "          <TPDecimoTerceiro>"
        TbHmlg(158).TagFim = "</TPDecimoTerceiro>"
        TbHmlg(159).TagInicio = "          <NRDecimoTerceiroUltimosMesesQuantidade>"
        TbHmlg(159).TagFim = "</NRDecimoTerceiroUltimosMesesQuantidade>"
        TbHmlg(160).TagInicio = "          <NRDecimoTerceiroUltimosMesesMaiores>"
        TbHmlg(160).TagFim = "</NRDecimoTerceiroUltimosMesesMaiores>"

        TbHmlg(161).TagInicio = "          <TPCalculoMediasVariaveisFerias>"
        TbHmlg(161).TagFim = "</TPCalculoMediasVariaveisFerias>"
        TbHmlg(162).TagInicio = "          <TPFerias>"
        TbHmlg(162).TagFim = "</TPFerias>"

        TbHmlg(163).TagInicio = "          <NRFeriasUltimosMesesQuantidade>"
        TbHmlg(163).TagFim = "</NRFeriasUltimosMesesQuantidade>"
        TbHmlg(164).TagInicio = "          <NRFeriasUltimosMesesMaiores>"
        TbHmlg(164).TagFim = "</NRFeriasUltimosMesesMaiores>"

        TbHmlg(165).TagInicio = "          <TPCalculoMediasVariaveisAvisoPrevio>"
        TbHmlg(165).TagFim = "</TPCalculoMediasVariaveisAvisoPrevio>"
        TbHmlg(166).TagInicio = "          <NRAvisoPrevioUltimosMesesQuantidade>"
        TbHmlg(166).TagFim = "</NRAvisoPrevioUltimosMesesQuantidade>"
        TbHmlg(167).TagInicio = "          <NRAvisoPrevioUltimosMesesMaiores>"
        TbHmlg(167).TagFim = "</NRAvisoPrevioUltimosMesesMaiores>"

        TbHmlg(168).TagInicio = "        </FormaCalculo>"
        TbHmlg(168).TagFim = ""
        TbHmlg(169).TagInicio = "      </DadosIniciais>"
        TbHmlg(169).TagFim = ""

        ' NRCnpjEspCees and NRCodigoSindicalEspCees at 173-174 differ by one letter from
        ' NRCnpjEslCees and NRCodigoSindicalEslCees at 22-23. Each spelling is a separate element
        ' name.
        TbHmlg(170).TagInicio = "      <TPInscricao>"
        TbHmlg(170).TagFim = "</TPInscricao>"
        TbHmlg(171).TagInicio = "      <NRCnpjCei>"
        TbHmlg(171).TagFim = "</NRCnpjCei>"
        TbHmlg(172).TagInicio = "      <NORazaoSocial>"
        TbHmlg(172).TagFim = "</NORazaoSocial>"

        TbHmlg(173).TagInicio = "      <NRCnpjEspCees>"
        TbHmlg(173).TagFim = "</NRCnpjEspCees>"
        TbHmlg(174).TagInicio = "      <NRCodigoSindicalEspCees>"
        TbHmlg(174).TagFim = "</NRCodigoSindicalEspCees>"

        TbHmlg(175).TagInicio = "      <TPInscricaoTomadorObra>"
        TbHmlg(175).TagFim = "</TPInscricaoTomadorObra>"
        TbHmlg(176).TagInicio = "      <NRCnpjCeiTomadorObra>"
        TbHmlg(176).TagFim = "</NRCnpjCeiTomadorObra>"

        TbHmlg(177).TagInicio = "      <Cnae>"
        TbHmlg(177).TagFim = "</Cnae>"

        TbHmlg(178).TagInicio = "      <Endereco>"
        TbHmlg(178).TagFim = ""
        TbHmlg(179).TagInicio = "        <NRCep>"
        TbHmlg(179).TagFim = "</NRCep>"
        TbHmlg(180).TagInicio = "        <EDLogradouro>"
        TbHmlg(180).TagFim = "</EDLogradouro>"
        TbHmlg(181).TagInicio = "        <NREndereco>"
        TbHmlg(181).TagFim = "</NREndereco>"
        TbHmlg(182).TagInicio = "        <DSComplemento>"
        TbHmlg(182).TagFim = "</DSComplemento>"
        TbHmlg(183).TagInicio = "        <NOBairro>"
        TbHmlg(183).TagFim = "</NOBairro>"
        TbHmlg(184).TagInicio = "        <NOMunicipio>"
        TbHmlg(184).TagFim = "</NOMunicipio>"
        TbHmlg(185).TagInicio = "        <SGUF>"
        TbHmlg(185).TagFim = "</SGUF>"
        TbHmlg(186).TagInicio = "      </Endereco>"
        TbHmlg(186).TagFim = ""

    End Sub

    ''' <summary>
    ''' Rebuilds lstFilial from the database for the companies taken from lstEmpresa and leaves
    ''' their codes in EmpSel. When no company qualifies, it shows message 816, moves SSTab1 to tab
    ''' 2 and returns without changing lstFilial.
    ''' </summary>
    Private Sub sListaFilial()
        ' Any runtime error, including a failed query, jumps to L1, where oErr decides between
        ' continuing and cleaning up.
        On Error GoTo L1

        Dim ii, i As Short
        Dim S As String = ""
        Dim RST As ADODB.Recordset

        ' EmpSel is reset first so codes from an earlier call never carry over.
        EmpSel = ""
        For i = 0 To lstEmpresa.ListCount() - 1
            ' When CR_TipoRestricao is 2 or more, every entry is taken whether selected or not.
            ' The code is the text before the first hyphen, trimmed, with quotes doubled and
            ' wrapped in quotes, so items AB1 - X and AB2 - Y build 'AB1','AB2', before the
            ' trailing comma is cut. An item with no hyphen gives InStr 0 and a length of -1,
            ' which Left rejects, raising an error that L1 handles.
            If lstEmpresa.Selected(i) = True Or oModObj.CR_TipoRestricao >= 2 Then
                EmpSel = EmpSel & "'" & Replace(Trim(Microsoft.VisualBasic.Left(lstEmpresa.List(i), InStr(1, lstEmpresa.List(i), "-", CompareMethod.Binary) - 1)), "'", "''") & "',"
            End If
        Next i

        ' With no company to query, the method warns and stops before touching lstFilial or the
        ' database.
        If EmpSel = "" Then
            ii = oErr.CR_Msg(816, 16, "Crítica")
            SSTab1.Tab = 2
            Exit Sub
        End If
        ' retira a última virgula da string de empresas
        EmpSel = Microsoft.VisualBasic.Left(EmpSel, Len6(EmpSel) - 1)
        ' The list is cleared only once a non-empty company set exists, so an empty selection
        ' leaves the previous branches visible.
        lstFilial.Clear()

        'Carrega as filiais selecionadas
        S = "SELECT DISTINCT F.filCodEmpresa,F.filNroFilial,F.filNomeFilial "


        ' Users with HSIS.UsrNivel above 0 under a restriction type above 1 see only branches that
        ' SIS_PERFIL_FILIAL links to one of their profiles in SIS_USUARIO_PERFIL. Everyone else
        ' sees every branch of the chosen companies. Both paths keep only branches whose
        ' filHabilitado is 0 or null.
        If HSIS.UsrNivel > 0 And oModObj.CR_TipoRestricao > 1 Then

            ' The profile join can return one branch once per linked profile, which is why the
            ' SELECT uses DISTINCT.
            S = S & " FROM FILIAL F,SIS_PERFIL_FILIAL PF"
            S = S & " WHERE F.filCodEmpresa = PF.CodEmpresa"
            S = S & " AND F.filNroFilial = PF.NroFilial"
            S = S & " AND F.filCodEmpresa  in (" & EmpSel & ")"
            S = S & " AND (F.filHabilitado = 0 OR F.filHabilitado Is Null) "
            S = S & " AND PF.CodPerfil IN "
            S = S & " (SELECT UP.CodPerfil FROM SIS_USUARIO_PERFIL UP"
            ' The user name is uppercased and its quotes doubled before being embedded in the
            ' query text.
            S = S & " WHERE UP.CodUsuario='" & Replace(UCase(HSIS.UsrNome), "'", "''") & "')"

        Else

            S = S & " FROM FILIAL F"
            S = S & " WHERE F.filCodEmpresa  in (" & EmpSel & ")"
            S = S & " AND (F.filHabilitado = 0 OR F.filHabilitado Is Null) "

        End If

        ' Ordering by company and then branch number keeps each company's branches together in
        ' lstFilial.
        S = S & " ORDER BY F.filCodEmpresa, F.filNroFilial ASC"

        RST = HSIS.BDConexao.Execute(S)
        Do While Not RST.EOF
            ' Each entry reads company - branch - name, with the branch number padded by Right to
            ' four digits. For example, 7 becomes 00007 and then 0007, and a number longer than
            ' four digits keeps only its last four.
            Me.lstFilial.AddItem(RST.Fields("FilCodEmpresa").Value & " - " & Microsoft.VisualBasic.Right("0000" & RST.Fields("FilNroFilial").Value, 4) & " - " & RST.Fields("filNomeFilial").Value, -1)
            RST.MoveNext()
        Loop
L0:
        ' RST is Nothing when the error came before Execute returned, so the check avoids a second
        ' error on Close.
        If Not RST Is Nothing Then RST.Close()
        RST = Nothing
        Exit Sub
L1:
        ' CR_TrataErros receives the error number, its text, 0 and a context label. A result of 5
        ' resumes at the statement after the failing one; any other result goes to L0 to close the
        ' recordset and exit.
        ii = oErr.CR_TrataErros(Err().Number, ErrorToString, 0, "Carrega Filiais")
        If ii = 5 Then
            Resume Next
        End If
        Resume L0
    End Sub

End Class
