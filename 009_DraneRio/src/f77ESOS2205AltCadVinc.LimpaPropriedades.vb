Imports VB = Microsoft.VisualBasic
Imports VBLibrary
Imports System.Xml                               '2.3.02_3
Imports Microsoft.VisualBasic.ControlChars

Partial Friend Class f77ESOS2205AltCadVinc
	Inherits VB6Form

	''' <summary>
	''' Every click first clears the detail fields and disables the action buttons. Only then, if
	''' the list has entries, the search runs. With an empty list the form is left cleared and
	''' disabled, and iExclGeracao keeps its previous value.
	''' </summary>
	Private Sub lstLista_Click() Handles lstLista.Click
		sLimpaCampos()
		' Each new selection starts on the first tab.
		SSTab1.Tab = 0
        idEvExcl = False
        ' These buttons are switched off before CmdBusca_Click runs. Anything that call turns back
        ' on stays on. Moving these lines below the call would override whatever it sets.
        cmdExcluiEvento.Enabled = False
		cmdSelecionaTodos.Enabled = False
		cmdDesmarcaTodos.Enabled = False
		cmdGeraExclEvento.Enabled = False
		cmdExportacao.Enabled = False
		
		
        If lstLista.ListCount > 0 Then
            CmdBusca_Click()
            ' This is the same toolbar state that opAlter_Click sets after loading a list.
            CRTBAR1.CR_SetBarra("2212200")
            iExclGeracao = True

        End If
		
	End Sub

    ''' <summary>
    ''' Index 0 maps to type 1 and Index 1 to type 2. Any other Index falls into the Else branch and
    ''' becomes type 3.
    ''' </summary>
    Private Sub opAlter_Click(ByRef Index As Short)

        ' The type is stored before the list loads, so a later period change in txeCompet_Change
        ' reloads the same kind of list.
        If Index = 0 Then
            mTipoAlteracao = 1
            sCarregaListaAltCad()
            CRTBAR1.CR_SetBarra("2212200")
            iExclGeracao = True
            ' The dependents button stays off after a new list is loaded, whatever option was
            ' chosen.
            cmdDependentes.Enabled = False
        ElseIf Index = 1 Then
            mTipoAlteracao = 2
            sCarregaListaAltContrComVinc()
            CRTBAR1.CR_SetBarra("2212200")
            iExclGeracao = True
            cmdDependentes.Enabled = False
        Else
            mTipoAlteracao = 3
            sCarregaListaAltContrSemVinc()
            CRTBAR1.CR_SetBarra("2212200")
            iExclGeracao = True
            cmdDependentes.Enabled = False
        End If

    End Sub
	
	''' <summary>
	''' True locks and False unlocks txCampo 0 to 3. txCampo(4) is not changed here.
	''' </summary>
	Private Sub sBloqueiaCampos(ByRef pTipo As Boolean)
		
		Dim mIncr As Short
		' The range matches the one cleared in sLimpaCampos.
		For mIncr = 0 To 3
			txCampo(mIncr).Locked = pTipo 
		Next mIncr
		
		
	End Sub
	
	''' <summary>
	''' Indexes 0, 1 and 3 accept a single character, and 2 and 4 accept up to 40. The control array
	''' must hold at least five text boxes, because txCampo(4) is used here.
	''' </summary>
	Public Sub sDefineTamCampo()
		
		txCampo(0).MaxLength = 1
		txCampo(1).MaxLength = 1
		txCampo(2).MaxLength = 40
		txCampo(3).MaxLength = 1
        txCampo(4).MaxLength = 40

       
		
	End Sub
	
	''' <summary>
	''' Clears txCampo 0 to 3 and also disables the dependents button, so clearing always leaves
	''' that button off until something turns it on again.
	''' </summary>
	Private Sub sLimpaCampos()
		
		Dim vIncr As Short
		For vIncr = 0 To 3
			txCampo(vIncr).Text = ""
		Next vIncr
		
		cmdDependentes.Enabled = False
		
	End Sub
	
	''' <summary>
	''' Blanks every property of oEsoS2100 so no value from the previously handled worker carries
	''' into the next event. Text properties become "" and numeric ones become 0. A property added
	''' to the class but left out of this list would keep its old value.
	''' </summary>
	Private Sub sLimpaPropriedades()
		
		
		' oEsoS2100 must already be assigned when this runs. With on Nothing raises a
		' NullReferenceException at the first member access.
		With oEsoS2100
			.cpfTrab = ""
			.nisTrab = ""
			.CodPessoa = 0
			.chvIdentificacao = ""
            .matricula = ""                 '2.2.06_2
            .ESTipoCategoria = 0            '2.2.06_2
            .ESTipoVinculo = 0      '2.2.06_2
			.DtInicioIntervGeracao = ""
			.DtFinalIntervGeracao = ""
			.DtGeracao = ""
			.IndExportacao = ""
			.Exportado = ""
			.Evento = ""
			.versao = ""
			.idEvento = ""
			.indRetificacao = 0
			.nrRecibo = ""
			.tpAmb = 0
            .procEmi = 0    '2.2.06_2
			.verProc = ""
			.tpInscricao = 0
			.nrInscricao = ""
            .nomeTrab = ""

            .dtAlteracao = "" 'Data de cadastro OU última alteração no sistema 
            .Sexo = "" 'Sexo 
            .RacaCor = 0 'Raça/cor 
            .EstadoCivil = 0 'Estado civil 
            .grauInstrucao = 0 'Grau de Instrução 
            .dtNascto = "" 'Data de nascimento (vide validação) 
            .codMunicipioNascto = "" 'Código do município de nascimento 
            .ufNascto = "" 'Sigla da unidade da Federação 
            .paisNascto = "" 'Código do país em que o nascimento ocorreu  
            .paisNacionalidade = "" 'Código do país de nacionalidade 
            .NomeMae = "" 'Nome da mãe 
            .nomePai = "" 'Nome do pai 
            .nrCtps = "" 'Número da Carteira de Trabalho e Previdência Social (CTPS) 
            .serieCtps = "" 'Série da CTPS 
            .ufCtps = "" 'Sigla da Unidade da Federação em que foi emitida a CTPS 
            .nrRIC = "" 'Número de Registro de Identidade Civil (RIC) 
            .orgaoEmissorRIC = "" 'Órgão emissor do RIC 
            .dtExpedicaoRIC = "" 'Data de expedição do RIC 
            .nrRG = "" 'Número do Registro Geral (RG) 
            .orgaoEmissorRG = "" 'Órgão emissor do RG 
            .dtExpedicaoRG = "" 'Data de expedição do RG 
            .nrRNE = "" 'Número de Registro Nacional de Estrangeiro (RNE) 
            .orgaoEmissorRNE = "" 'Órgão emissor do RNE 
            .dtExpedicaoRNE = "" 'Data de expedição do RNE 
            .nrOC = "" 'Número de registro da Carteira de identidade de órgão de classe 
            .orgaoEmissorOC = "" 'Órgão emissor da Carteira de identidade de órgão de classe 
            .dtExpedicaoOC = "" 'Data de expedição da Carteira de identidade de órgão de classe 
            .dtValidadeOC = "" 'Data de validade da Carteira de identidade de órgão de classe 
            .nrCNH = "" 'Número de Registro da Carteira Nacional de Habilitação (CNH) 
            .dtExpedicaoCNH = "" 'Data de expedição da Carteira Nacional de Habilitação (CNH) 
            .ufCNH = "" 'UF da expedição da Carteira Nacional de Habilitação (CNH) 
            .dtValidadeCNH = "" 'Data de validade da Carteira Nacional de Habilitação (CNH) 
            .dtPriHab = "" 'Data da primeira Habilitação 
            .categoriaCNH = "" 'Categoria da Carteira Nacional de Habilitação (CNH) 
            .tpLogradouroEndBR = "" 'Tipo de logradouro 
            .descLogradouroEndBR = "" 'Descrição do logradouro 
            .nrLogradouroEndBR = "" 'Número do endereço 
            .complementoEndBR = "" 'Complemento 
            .bairroEndBR = "" 'Bairro 
            .cepEndBR = "" 'Código de Endereçamento Postal 
            .codMunicipioEndBR = "" 'Código do município 
            .ufEndBR = "" 'Sigla da Unidade da Federação 
            .paisResidenciaEndExt = "" 'País de residência no exterior 
            .descLogradouroEndExt = "" 'Logradouro no exterior 
            .nrLogradouroEndExt = "" 'Número do endereço no exterior 
            .complementoEndExt = "" 'Complemento no exterior 
            .bairroEndExt = "" 'Bairro no exterior 
            .nomeCidadeEndExt = "" 'Nome da cidade no exterior 
            .codPostalEndExt = "" 'Código postal 
            .dtChegadaEstrang = "" 'Data da chegada ao Brasil 
            .classTrabEstrang = 0 'Classificação do trabalhador estrangeiro 
            .casadoBrEstrang = "" 'Casado com brasileiro ou brasileira? 
            .filhosBrEstrang = "" 'Possui filhos brasileiros ou tem a guarda judicial de menor brasileiro? 
            .defMotoraInfoDefic = "" 'Deficiência física 
            .defVisualInfoDefic = "" 'Deficiência visual 
            .defAuditivaInfoDefic = "" 'Deficiência auditiva 
            .defMentalInfoDefic = "" 'Deficiência mental 
            .defIntelectualInfoDefic = "" 'Deficiência intelectual 
            .reabilitacaoInfoDefic = "" 'Trabalhador possui reabilitação ou readaptação profissional? 
            .ObservacaoInfoDefic = "" 'Observação 
            .trabAposentado = "" 'Trabalhador é aposentado? 
            .fonePrincipalContato = "" 'Número de telefone principal para contato 
            .foneAlternativoContato = "" 'Número de telefone alternativo para contato 
            .emaiPrincipalContato = "" 'Endereço eletrônico principal 
            .emaiAlternativoContato = "" 'Endereço eletrônico alternativo 
            .tpRegimeTrab = 0 'Tipo de regime trabalhista 
            .tpRegimePrev = 0 'Tipo de regime previdenciário 
            .nrRecINfPrelim = "" 'Número do recibo de entrega das informações de tomador/fonte pagadora 
            .DtAdmissao = "" 'Data de admissão 
            .tpAdmissao = 0 'Código do tipo de admissão 
            .indAdmissao = 0 'Indicativo de admissão 
            .indPrimeiroEmprego = "" 'Indicativo de primeiro emprego 
            .tpRegimeJor = 0 'Tipo de regime de jornada 
            .natAtividade = 0 'Natureza da atividade 
            .mesdataBase = 0 'Mês da data-base 
            .cnpjSindCategProf = "" 'CNPJ do sindicato da categoria profissional 
            .optanteFGTS = 0 'Código do FGTS 
            .dtOpcaoFGTS = "" 'Data da opção pelo FGTS 
            .hipLeg = 0 'Código da hipótese legal 
            .tpInscrAlocTemp = 0 'Tipo de inscrição do tomador/fonte pagadora no estabelecimento 
            .nrInscrAlocTemp = "" 'Número de inscrição do tomador/fonte pagadora no estabelecimento 
            .cpfTrabSubstituidoTemp = "" 'CPF do trabalhador substituído 
            .matricTrabSubstituidoTemp = "" 'Matrícula do trabalhador substituído 
            .indProvimEstat = 0 'Indicativo de provimento 
            .tpProvEstat = 0 'Código do tipo de provimento. 
            .dtNomeacaoEstat = "" 'Data de nomeação 
            .dtPosseEstat = "" 'Data da posse 
            .dtExercicioEstat = "" 'Data do exercício 
            .CodCargo = "" 'Código do cargo 
            .CodFuncao = "" 'Código da função 
            .codCateg = "" 'Código da categoria do eSocial 
            .vlrSalFixo = 0 'Valor de Salário Fixo 
            .unidSalFixo = 0 'Código da unidade de Salário Fixo 
            .descSalVariavel = "" 'Descrição do salário variável 
            .TpContrato = 0 'Tipo de contrato 
            .dtTermino = "" 'Data prevista para o término do contrato 
            .tpInscricaoLocTrab = 0 'Tipo de inscrição do estabelecimento do local da prestação de serviço 
            .nrInscricaoLocTrab = "" 'Número de inscrição do estabelecimento do local da prestação de serviço 
            .tpLogradLocTrabDom = "" 'Tipo de logradouro 
            .dscLogradLocTrabDom = "" 'Descrição do logradouro 
            .nrLogradLocTrabDom = "" 'Número do endereço 
            .complementoLocTrabDom = "" 'Complemento 
            .bairroLocTrabDom = "" 'Bairro 
            .cepLocTrabDom = "" 'Código de Endereçamento Postal 
            .codMunicLocTrabDom = "" 'Código do município 
            .ufLocTrabDom = "" 'Sigla da Unidade da Federação 
            .cpfSubstituidoDom = "" 'CPF do trabalhador substituído 
            .matricAntDom = "" 'Matrícula anterior do trabalhador substituído 
            .dtTransfDom = "" 'Data da transferência do empregado 
            .qtdHorasTF = 0 'Quantidade de horas trabalhadas 
            .tpJornadaTF = 0 'Código do tipo de jornada 
            .dscTpJornadaTF = "" 'Descrição do tipo de jornada 
            .codJornadaSegTFix = "" 'Horário inicial e final da jornada fixa (segunda-feira) 
            .codJornadaTerTFix = "" 'Horário inicial e final da jornada fixa (terça-feira) 
            .codJornadaQuaTFix = "" 'Horário inicial e final da jornada fixa (quarta-feira) 
            .codJornadaQuiTFix = "" 'Horário inicial e final da jornada fixa (quinta-feira) 
            .codJornadaSexTFix = "" 'Horário inicial e final da jornada fixa (sexta-feira) 
            .codJornadaSabTFix = "" 'Horário inicial e final da jornada fixa (sábado) 
            .codJornadaDomTFix = "" 'Horário inicial e final da jornada fixa (domingo) 
            .codJornadaDiaVarTFix = "" 'Horário inicial e final da jornada variável 
            .cnpjSindTrabalhador = "" 'CNPJ do sindicato de classe ao qual o trabalhador é filiado 
            .nrProcJudAlvJud = "" 'Número do processo judicial em decorrência do qual o contrato de trabalho está sendo alterado 
            .cnpjEmpregadorAnterior = "" 'CNPJ do empregador anterior 
            .dtInicioVinculoEmprAnterior = "" 'Data de início do vínculo no empregador anterior. 
            .matriculaEmpregadorAnterior = "" 'Matrícula do trabalhador no empregador anterior. 
            .observacaoEmprAnterior = "" 'Observação.

            .codCategOrigemTSVDS = "" 'Código da categoria do eSocial 
            .cnpjOrigemTSVDS = "" 'CNPJ do empregador de origem 
            .dtAdmissaoOrigemTSVDS = "" 'Data de admissão com o empregador de origem 
            .matricOrigemTSVDS = "" 'Matrícula com o empregador de origem 
            .categOrigemCedente = "" 'Informação sobre a categoria do eSocial do trabalhador cedido 
            .cnpjCedente = "" 'CNPJ do empregador cedente 
            .matriculaCedente = "" 'Matrícula com o empregador cedente 
            .dtAdmissaoCedente = "" 'Data de admissão com o empregador cedente 
            .infoOnusCedente = 0 'Informação sobre ônus da remuneração 
            .natEstagioTSVES = "" 'Natureza do estágio 
            .nivEstagioTSVES = "" 'Nível do estágio 
            .areaAtuacaoTSVES = "" 'Área de atuação do estágio 
            .nrApoliceTSVES = "" 'Número da apólice de seguro contra acidentes pessoais 
            .vlrBolsaTSVES = 0 'Valor da bolsa-estágio 
            .dtPrevistoTerminoTSVES = "" 'Data prevista para conclusão do estágio 
            .cnpjInstEnsinoTSVES = "" 'CNPJ da instituição de ensino 
            .nomeRazaoInstEnsTSVES = "" 'Nome ou razão social da instituição de ensino 
            .descLogradouroInstEnsTSVES = "" 'Logradouro da instituição de ensino 
            .nrLogradouroInstEnsTSVES = "" 'Número do endereço 
            .bairroInstEnsTSVES = "" 'Bairro da instituição de ensino 
            .cepInstEnsTSVES = "" 'Código de Endereçamento Postal da instituição de ensino 
            .codMunicipioInstEnsTSVES = "" 'Código do município da instituição de ensino 
            .ufInstEnsTSVES = "" 'Sigla da Unidade da Federação da instituição de ensino 
            .cnpjAgIntTSVES = "" 'CNPJ do agente de integração 
            .nomeRazaoAgIntTSVES = "" 'Nome ou razão social do agente de integração 
            .descLogradouroAgIntTSVES = "" 'Logradouro do agente de integração 
            .nrLogradouroAgIntTSVES = "" 'Número do endereço 
            .bairroAgIntTSVES = "" 'Bairro do agente de integração 
            .cepAgIntTSVES = "" 'Código de Endereçamento Postal do agente de integração 
            .codMunicipioAgIntTSVES = "" 'Código do município do agente de integração 
            .ufAgIntTSVES = "" 'Sigla da Unidade da Federação do agente de integração 
            .cpfCoordenadorTSVES = "" 'CPF do coordenador do agente integrador do estágio 
            .nomeCoordenadorTSVES = "" 'Nome do coordenador do agente integrador do estágio

            ' Informações de Desligamento 			'2.4.02
            .nrReciboRetorno = ""
            .dtIniAfast = ""
            .dtDeslig = ""

            .nmSoc = "" ' XSD 2.4.03
            .infoCota = "" ' XSD 2.4.03

            ' The change date, description and reason belong to the change being reported. They
            ' are reset like the rest so each worker starts empty.
            .dtEf = ""
            .dscAlt = ""
            .mtvAlter = 0

		End With
		
		
	End Sub
	
	''' <summary>
	''' Every period change reloads the list for the last chosen type. Before any option is clicked
	''' mTipoAlteracao is 0, so the Else branch loads sCarregaListaAltContrSemVinc.
	''' </summary>
	Private Sub txeCompet_Change() Handles txeCompet.Change
        ' The same type-to-loader mapping as in opAlter_Click. Both places must change together.
        If mTipoAlteracao = 1 Then
            sCarregaListaAltCad()
        ElseIf mTipoAlteracao = 2 Then
            sCarregaListaAltContrComVinc()
        Else
            sCarregaListaAltContrSemVinc()
        End If
	End Sub
	
End Class
