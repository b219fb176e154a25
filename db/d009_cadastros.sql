-- 009_DraneRio, Cadastros / Históricos / Relatórios jobs: the tables the GPS register and
-- what it opens, the eSocial processes and parameters, the benefit, union-contribution, casual-worker
-- and S-2190 registers, the GFIP code history and the GPS print read and write, with the code tables
-- their pick lists and descriptions read, and a few seed rows for company 01.
-- Loaded by db/start.sh after schema.sql and before seed.sql. Tables another part may make too (GPRS,
-- GPS_MAPA, the code tables, ESO_CAD_TRABALHADOR, ...) are made only when missing and get the columns
-- these jobs use when missing, with no key, so another file's rows never clash with these.

-- ---------------------------------------------------------------------------------------------
-- GPS register (f77GRPSCadastro, oGRPS) and what it opens
-- ---------------------------------------------------------------------------------------------
CREATE TABLE IF NOT EXISTS GPRS (grpAliqFAPOPP NUMERIC(15,4));
ALTER TABLE GPRS ADD COLUMN IF NOT EXISTS grpAliqRATAjustada NUMERIC(15,4),
    ADD COLUMN IF NOT EXISTS grpAliqSAT NUMERIC(15,4),
    ADD COLUMN IF NOT EXISTS grpAliqTerceiros NUMERIC(15,4),
    ADD COLUMN IF NOT EXISTS grpCNAEPreponderante VARCHAR,
    ADD COLUMN IF NOT EXISTS grpCnpjContratante VARCHAR,
    ADD COLUMN IF NOT EXISTS grpCnpjProprietario VARCHAR,
    ADD COLUMN IF NOT EXISTS grpCodCAEPF VARCHAR,
    ADD COLUMN IF NOT EXISTS grpCodCEIRecolhCEI VARCHAR,
    ADD COLUMN IF NOT EXISTS grpCodCeiTomador VARCHAR,
    ADD COLUMN IF NOT EXISTS grpCodCgcTomador VARCHAR,
    ADD COLUMN IF NOT EXISTS grpCodEmpresa VARCHAR,
    ADD COLUMN IF NOT EXISTS grpCodFPAS VARCHAR,
    ADD COLUMN IF NOT EXISTS grpCodGRPS INTEGER,
    ADD COLUMN IF NOT EXISTS grpCodMunIBGE VARCHAR,
    ADD COLUMN IF NOT EXISTS grpCodPgGPS VARCHAR,
    ADD COLUMN IF NOT EXISTS grpCodRecolhimento VARCHAR,
    ADD COLUMN IF NOT EXISTS grpCodSAT VARCHAR,
    ADD COLUMN IF NOT EXISTS grpCodTerceiros VARCHAR,
    ADD COLUMN IF NOT EXISTS grpCodTipoLogradouro VARCHAR,
    ADD COLUMN IF NOT EXISTS grpCompetRet INTEGER,
    ADD COLUMN IF NOT EXISTS grpCpfContratante VARCHAR,
    ADD COLUMN IF NOT EXISTS grpCpfProprietario VARCHAR,
    ADD COLUMN IF NOT EXISTS grpDenominacao VARCHAR,
    ADD COLUMN IF NOT EXISTS grpEndBairroCEI VARCHAR,
    ADD COLUMN IF NOT EXISTS grpEndCEPCEI VARCHAR,
    ADD COLUMN IF NOT EXISTS grpEndCidadeCEI VARCHAR,
    ADD COLUMN IF NOT EXISTS grpEndComplemCEI VARCHAR,
    ADD COLUMN IF NOT EXISTS grpEndEstadoCEI VARCHAR,
    ADD COLUMN IF NOT EXISTS grpEndNumeroCEI VARCHAR,
    ADD COLUMN IF NOT EXISTS grpEndRuaCEI VARCHAR,
    ADD COLUMN IF NOT EXISTS grpESCPFTomador VARCHAR,
    ADD COLUMN IF NOT EXISTS grpESTipoEmpresaTomador INTEGER,
    ADD COLUMN IF NOT EXISTS grpESTipoRecolhimento INTEGER,
    ADD COLUMN IF NOT EXISTS grpFaxCEI VARCHAR,
    ADD COLUMN IF NOT EXISTS grpHabilitado INTEGER,
    ADD COLUMN IF NOT EXISTS grpIdSubstContrPatrObra INTEGER,
    ADD COLUMN IF NOT EXISTS grpIndentificador INTEGER,
    ADD COLUMN IF NOT EXISTS grpIsencaoFilantr NUMERIC(15,4),
    ADD COLUMN IF NOT EXISTS grpLin1Campo8 VARCHAR,
    ADD COLUMN IF NOT EXISTS grpLin2Campo8 VARCHAR,
    ADD COLUMN IF NOT EXISTS grpLin3Campo8 VARCHAR,
    ADD COLUMN IF NOT EXISTS grpLin4Campo8 VARCHAR,
    ADD COLUMN IF NOT EXISTS grpNroFilial INTEGER,
    ADD COLUMN IF NOT EXISTS grpRamalCEI VARCHAR,
    ADD COLUMN IF NOT EXISTS grpRazaoSocialTomador VARCHAR,
    ADD COLUMN IF NOT EXISTS grpReserva VARCHAR,
    ADD COLUMN IF NOT EXISTS grpTelefoneCEI VARCHAR,
    ADD COLUMN IF NOT EXISTS grpTipoEmpresaTomador INTEGER,
    ADD COLUMN IF NOT EXISTS grpTipoLogradouro VARCHAR,
    ADD COLUMN IF NOT EXISTS grpTipoRecolhCEI INTEGER,
    ADD COLUMN IF NOT EXISTS grpTipoRecolhimento INTEGER,
    ADD COLUMN IF NOT EXISTS grpTpInscrContratante INTEGER,
    ADD COLUMN IF NOT EXISTS grpTpInscrProprietario INTEGER,
    ADD COLUMN IF NOT EXISTS grpValorRet NUMERIC(15,2),
    ADD COLUMN IF NOT EXISTS grpVlrFatTom NUMERIC(15,2),
    ADD COLUMN IF NOT EXISTS grpVlrPgCoop NUMERIC(15,2);

CREATE TABLE IF NOT EXISTS GPS_MAPA (CodEmpresa VARCHAR);
ALTER TABLE GPS_MAPA ADD COLUMN IF NOT EXISTS CodGps INTEGER,
    ADD COLUMN IF NOT EXISTS CodLotacao VARCHAR,
    ADD COLUMN IF NOT EXISTS NroFilial INTEGER;

CREATE TABLE IF NOT EXISTS PARAMETRO_GRPS (
    parGrpCodEmpresa VARCHAR,
    parGrpCodGrps INTEGER,
    parGrpConteudoParametro VARCHAR,
    parGrpNomeParametro VARCHAR,
    parGrpNroSequencial INTEGER,
    PRIMARY KEY (parGrpCodEmpresa, parGrpCodGrps, parGrpNroSequencial)
);

CREATE TABLE IF NOT EXISTS GPS_VALORES (
    gpsCodEmpresa VARCHAR,
    gpsCodGPS INTEGER,
    gpsCompet INTEGER,
    gpsValor1 NUMERIC(15,2),
    gpsValor2 NUMERIC(15,2),
    gpsValor3 NUMERIC(15,2),
    gpsValorRet NUMERIC(15,2),
    gpsVlrFatTom NUMERIC(15,2),
    gpsVlrPgCoop NUMERIC(15,2),
    PRIMARY KEY (gpsCodEmpresa, gpsCodGPS, gpsCompet)
);

CREATE TABLE IF NOT EXISTS ESO_GPS_AQS_PRODUCAO (
    espCodEmpresa VARCHAR,
    espCodGPS INTEGER,
    espCompet INTEGER,
    espDtEmissaoNF DATE,
    espIndAquisicao INTEGER,
    espNmContratante VARCHAR,
    espNrInscricao VARCHAR,
    espNrProcJud VARCHAR,
    espNumDocto VARCHAR,
    espSerie VARCHAR,
    espTpInscricao INTEGER,
    espVlrBruto NUMERIC(15,2),
    espVlrContribDescPR NUMERIC(15,2),
    espVlrGilratDescPR NUMERIC(15,2),
    espVlrSenarDescPR NUMERIC(15,2),
    espVrCPNRet NUMERIC(15,2),
    espVrRatNRet NUMERIC(15,2),
    espVrSenarNRet NUMERIC(15,2)
);

CREATE TABLE IF NOT EXISTS ESO_GPS_COM_PRODUCAO (
    espCodEmpresa VARCHAR,
    espCodGPS INTEGER,
    espCompet INTEGER,
    espDtEmissaoNF DATE,
    espIndComercializacao INTEGER,
    espNmContratante VARCHAR,
    espNrInscricao VARCHAR,
    espNrProcJud VARCHAR,
    espNumDocto VARCHAR,
    espSerie VARCHAR,
    espTpInscricao INTEGER,
    esptpProc INTEGER,
    espVlrBruto NUMERIC(15,2),
    espVlrContribDescPR NUMERIC(15,2),
    espVlrGilratDescPR NUMERIC(15,2),
    espVlrSenarDescPR NUMERIC(15,2),
    espvrCPSusp NUMERIC(15,2),
    espvrRatSusp NUMERIC(15,2),
    espvrSenarSusp NUMERIC(15,2)
);

CREATE TABLE IF NOT EXISTS ESO_GPS_COMPLEMENTO (
    egcAtcFator13 NUMERIC(15,4),
    egcAtcFatorMes NUMERIC(15,4),
    egcAtcRecBrutaAtssAno NUMERIC(15,2),
    egcAtcRecBrutaAtssMes NUMERIC(15,2),
    egcAtcRecBrutaTotAno NUMERIC(15,2),
    egcAtcRecBrutaTotMes NUMERIC(15,2),
    egcCodEmpresa VARCHAR,
    egcCodGPS INTEGER,
    egcCompet INTEGER,
    egcExpPercReducaoLei11774 NUMERIC(15,4),
    egcExpQtdMesesAtiv INTEGER,
    egcExpRecBrutaExp12m NUMERIC(15,2),
    egcExpRecBrutaTot12m NUMERIC(15,2),
    egcExpVlrTribRecBruta NUMERIC(15,2),
    PRIMARY KEY (egcCodEmpresa, egcCodGPS, egcCompet)
);

-- ---------------------------------------------------------------------------------------------
-- eSocial processes and parameters (f77ProcessoCadastro, f77Parametro*ESocial, certificate)
-- ---------------------------------------------------------------------------------------------
CREATE TABLE IF NOT EXISTS ESO_PROCESSO_ESOCIAL (
    eprCodEmpresa VARCHAR,
    eprCodMunicProcJud VARCHAR,
    eprCodSusp VARCHAR,
    eprDtDecisao DATE,
    eprDtEncerramento DATE,
    eprDtInicio DATE,
    eprHabilitado INTEGER,
    eprIdVaraProcJud VARCHAR,
    eprIndAutoriaProcJud INTEGER,
    eprIndDecisao INTEGER,
    eprIndDeposito INTEGER,
    eprIndMatProc INTEGER,
    eprNroFilial INTEGER,
    eprNrProcesso VARCHAR,
    eprObservacao1 VARCHAR,
    eprObservacao2 VARCHAR,
    eprTpProcesso INTEGER,
    eprUFVaraProcJud VARCHAR,
    PRIMARY KEY (eprCodEmpresa, eprNroFilial, eprNrProcesso)
);

CREATE TABLE IF NOT EXISTS PARAMETRO_ESOCIAL_FIL_SHOUSE (
    parFilCodEmpresa VARCHAR,
    parFilConteudoData DATE,
    parFilConteudoParam VARCHAR,
    parFilConteudoValorDbl NUMERIC(15,2),
    parFilConteudoValorInt INTEGER,
    parFilNomeParametro VARCHAR,
    parFilNroDetalhe INTEGER,
    parFilNroFilial INTEGER,
    ParFilNroSequencial INTEGER,
    PRIMARY KEY (parFilCodEmpresa, parFilNroFilial, ParFilNroSequencial, parFilNroDetalhe)
);

CREATE TABLE IF NOT EXISTS PARAMETRO_ESOCIAL_FIL_ALIQENT (
    parFilCodEmpresa VARCHAR,
    parFilConteudoData VARCHAR,
    parFilConteudoParam VARCHAR,
    parFilConteudoValorDbl NUMERIC(15,2),
    parFilConteudoValorInt INTEGER,
    parFilNomeParametro VARCHAR,
    parFilNroDetalhe INTEGER,
    parFilNroFilial INTEGER,
    ParFilNroSequencial INTEGER,
    PRIMARY KEY (parFilCodEmpresa, parFilNroFilial, ParFilNroSequencial, parFilNroDetalhe)
);

CREATE TABLE IF NOT EXISTS PARAMETRO_ESOCIAL_FIL_LIMENT (
    parFilCodEmpresa VARCHAR,
    parFilConteudoData VARCHAR,
    parFilConteudoParam VARCHAR,
    parFilConteudoValorDbl NUMERIC(15,2),
    parFilConteudoValorInt INTEGER,
    parFilNomeParametro VARCHAR,
    parFilNroDetalhe INTEGER,
    parFilNroFilial INTEGER,
    ParFilNroSequencial INTEGER,
    PRIMARY KEY (parFilCodEmpresa, parFilNroFilial, ParFilNroSequencial, parFilNroDetalhe)
);

CREATE TABLE IF NOT EXISTS ESO_CERTIFICADO_DIGITAL (
    ChaveCript VARCHAR,
    CNPJ VARCHAR,
    CodEmpresa VARCHAR,
    NroFilial INTEGER,
    Razao VARCHAR,
    Validade DATE,
    PRIMARY KEY (CodEmpresa, NroFilial)
);

-- ---------------------------------------------------------------------------------------------
-- Benefits, union contribution, casual workers, S-2190 (and the S-2190 rows its send writes)
-- ---------------------------------------------------------------------------------------------
CREATE TABLE IF NOT EXISTS CAD_BENEF_PREVIDENCIA (
    cbpCodPessoa INTEGER,
    cbpDataAlteracao DATE,
    cbpDataFim DATE,
    cbpDataInicio DATE,
    cbpMotivoFim VARCHAR,
    cbpNroBenef VARCHAR,
    cbpNroSeqlBenef INTEGER,
    cbpPenMorteCpfInst VARCHAR,
    cbpPenMorteIdQuota VARCHAR,
    cbpTipoBenef VARCHAR,
    cbpVlrBenef NUMERIC(15,2),
    PRIMARY KEY (cbpCodPessoa, cbpNroSeqlBenef)
);

CREATE TABLE IF NOT EXISTS ESO_CONTR_SIND_PATRONAL (
    Cnpjsindic VARCHAR,
    CodEmpresa VARCHAR,
    Competencia INTEGER,
    DtRecolhCS DATE,
    NomeSindic VARCHAR,
    NroFilial INTEGER,
    NroSeq INTEGER,
    TpContribSind INTEGER,
    VlrContribSind NUMERIC(15,2),
    VlrEncContrSind NUMERIC(15,2),
    PRIMARY KEY (CodEmpresa, Competencia, NroFilial, NroSeq)
);

CREATE TABLE IF NOT EXISTS ESO_CAD_TRABALHADOR_AVULSO_NP (
    CodEmpresa VARCHAR,
    codLotacao VARCHAR,
    Competencia INTEGER,
    nrInsc VARCHAR,
    NroFilial INTEGER,
    NroSeq INTEGER,
    tpInsc INTEGER,
    vrBcCp00 NUMERIC(15,2),
    vrBcCp13 NUMERIC(15,2),
    vrBcCp15 NUMERIC(15,2),
    vrBcCp20 NUMERIC(15,2),
    vrBcCp25 NUMERIC(15,2),
    vrBcFgts NUMERIC(15,2),
    vrDescCP NUMERIC(15,2),
    vrRec VARCHAR,
    PRIMARY KEY (CodEmpresa, Competencia, NroFilial, NroSeq)
);

CREATE TABLE IF NOT EXISTS ESO_REG_PRELIMINAR (
    Admitido INTEGER,
    CodEmpresa VARCHAR,
    Codigo INTEGER,
    Desabilitado INTEGER,
    DtAdmissao DATE,
    DtNascimento DATE,
    Gerado INTEGER,
    NomeExtenso VARCHAR,
    NroCPF VARCHAR,
    NroFilial INTEGER,
    PRIMARY KEY (Codigo)
);

CREATE TABLE IF NOT EXISTS ESO_CAD_TRABALHADOR (areaAtuacaoTSVES VARCHAR);
ALTER TABLE ESO_CAD_TRABALHADOR ADD COLUMN IF NOT EXISTS bairroAgIntTSVES VARCHAR,
    ADD COLUMN IF NOT EXISTS bairroEndBR VARCHAR,
    ADD COLUMN IF NOT EXISTS bairroEndExt VARCHAR,
    ADD COLUMN IF NOT EXISTS bairroInstEnsTSVES VARCHAR,
    ADD COLUMN IF NOT EXISTS bairroLocTrabDom VARCHAR,
    ADD COLUMN IF NOT EXISTS cadIni VARCHAR,
    ADD COLUMN IF NOT EXISTS casadoBrEstrang VARCHAR,
    ADD COLUMN IF NOT EXISTS categoriaCNH VARCHAR,
    ADD COLUMN IF NOT EXISTS categOrigemCedente VARCHAR,
    ADD COLUMN IF NOT EXISTS cepAgIntTSVES VARCHAR,
    ADD COLUMN IF NOT EXISTS cepEndBR VARCHAR,
    ADD COLUMN IF NOT EXISTS cepInstEnsTSVES VARCHAR,
    ADD COLUMN IF NOT EXISTS cepLocTrabDom VARCHAR,
    ADD COLUMN IF NOT EXISTS ChaveAlteracao VARCHAR,
    ADD COLUMN IF NOT EXISTS chvIdentificacao VARCHAR,
    ADD COLUMN IF NOT EXISTS classTrabEstrang INTEGER,
    ADD COLUMN IF NOT EXISTS clauAsseg VARCHAR,
    ADD COLUMN IF NOT EXISTS cnpjAgIntTSVES VARCHAR,
    ADD COLUMN IF NOT EXISTS cnpjCedente VARCHAR,
    ADD COLUMN IF NOT EXISTS cnpjEmpregadorAnterior VARCHAR,
    ADD COLUMN IF NOT EXISTS cnpjInstEnsinoTSVES VARCHAR,
    ADD COLUMN IF NOT EXISTS cnpjOrigemTSVDS VARCHAR,
    ADD COLUMN IF NOT EXISTS cnpjSindCategProf VARCHAR,
    ADD COLUMN IF NOT EXISTS cnpjSindTrabalhador VARCHAR,
    ADD COLUMN IF NOT EXISTS codCargo VARCHAR,
    ADD COLUMN IF NOT EXISTS codCarreira VARCHAR,
    ADD COLUMN IF NOT EXISTS codCateg VARCHAR,
    ADD COLUMN IF NOT EXISTS codCategOrigemTSVDS VARCHAR,
    ADD COLUMN IF NOT EXISTS CodEmpresa VARCHAR,
    ADD COLUMN IF NOT EXISTS codFuncao VARCHAR,
    ADD COLUMN IF NOT EXISTS codJornadaDiaVarTFix VARCHAR,
    ADD COLUMN IF NOT EXISTS codJornadaDomTFix VARCHAR,
    ADD COLUMN IF NOT EXISTS codJornadaQuaTFix VARCHAR,
    ADD COLUMN IF NOT EXISTS codJornadaQuiTFix VARCHAR,
    ADD COLUMN IF NOT EXISTS codJornadaSabTFix VARCHAR,
    ADD COLUMN IF NOT EXISTS codJornadaSegTFix VARCHAR,
    ADD COLUMN IF NOT EXISTS codJornadaSexTFix VARCHAR,
    ADD COLUMN IF NOT EXISTS codJornadaTerTFix VARCHAR,
    ADD COLUMN IF NOT EXISTS codMotAfast VARCHAR,
    ADD COLUMN IF NOT EXISTS codMunicipioAgIntTSVES VARCHAR,
    ADD COLUMN IF NOT EXISTS codMunicipioEndBR VARCHAR,
    ADD COLUMN IF NOT EXISTS codMunicipioInstEnsTSVES VARCHAR,
    ADD COLUMN IF NOT EXISTS codMunicipioNascto VARCHAR,
    ADD COLUMN IF NOT EXISTS codMunicLocTrabDom VARCHAR,
    ADD COLUMN IF NOT EXISTS CodPessoa INTEGER,
    ADD COLUMN IF NOT EXISTS codPostalEndExt VARCHAR,
    ADD COLUMN IF NOT EXISTS complementoEndBR VARCHAR,
    ADD COLUMN IF NOT EXISTS complementoEndExt VARCHAR,
    ADD COLUMN IF NOT EXISTS complementoLocTrabDom VARCHAR,
    ADD COLUMN IF NOT EXISTS cpfCoordenadorTSVES VARCHAR,
    ADD COLUMN IF NOT EXISTS cpfSubstituidoDom VARCHAR,
    ADD COLUMN IF NOT EXISTS cpfTrab VARCHAR,
    ADD COLUMN IF NOT EXISTS cpfTrabSubstituidoTemp VARCHAR,
    ADD COLUMN IF NOT EXISTS DataGeracao DATE,
    ADD COLUMN IF NOT EXISTS defAuditivaInfoDefic VARCHAR,
    ADD COLUMN IF NOT EXISTS defIntelectualInfoDefic VARCHAR,
    ADD COLUMN IF NOT EXISTS defMentalInfoDefic VARCHAR,
    ADD COLUMN IF NOT EXISTS defMotoraInfoDefic VARCHAR,
    ADD COLUMN IF NOT EXISTS defVisualInfoDefic VARCHAR,
    ADD COLUMN IF NOT EXISTS descLogradouroAgIntTSVES VARCHAR,
    ADD COLUMN IF NOT EXISTS descLogradouroEndBR VARCHAR,
    ADD COLUMN IF NOT EXISTS descLogradouroEndExt VARCHAR,
    ADD COLUMN IF NOT EXISTS descLogradouroInstEnsTSVES VARCHAR,
    ADD COLUMN IF NOT EXISTS descSalVariavel VARCHAR,
    ADD COLUMN IF NOT EXISTS dscAlt VARCHAR,
    ADD COLUMN IF NOT EXISTS dscLogradLocTrabDom VARCHAR,
    ADD COLUMN IF NOT EXISTS dscTpJornadaTF VARCHAR,
    ADD COLUMN IF NOT EXISTS DtAdmissao DATE,
    ADD COLUMN IF NOT EXISTS dtAdmissaoCedente DATE,
    ADD COLUMN IF NOT EXISTS dtAdmissaoOrigemTSVDS DATE,
    ADD COLUMN IF NOT EXISTS dtAlteracao DATE,
    ADD COLUMN IF NOT EXISTS dtAsoAdm DATE,
    ADD COLUMN IF NOT EXISTS dtChegadaEstrang DATE,
    ADD COLUMN IF NOT EXISTS dtDeslig DATE,
    ADD COLUMN IF NOT EXISTS dtEf DATE,
    ADD COLUMN IF NOT EXISTS dtExercicioEstat DATE,
    ADD COLUMN IF NOT EXISTS dtExpedicaoCNH DATE,
    ADD COLUMN IF NOT EXISTS dtExpedicaoOC DATE,
    ADD COLUMN IF NOT EXISTS dtExpedicaoRG DATE,
    ADD COLUMN IF NOT EXISTS dtExpedicaoRIC DATE,
    ADD COLUMN IF NOT EXISTS dtExpedicaoRNE DATE,
    ADD COLUMN IF NOT EXISTS DtFinalIntervGeracao DATE,
    ADD COLUMN IF NOT EXISTS DtGeracao DATE,
    ADD COLUMN IF NOT EXISTS dtIngrCarr DATE,
    ADD COLUMN IF NOT EXISTS dtIniAfast DATE,
    ADD COLUMN IF NOT EXISTS DtInicioIntervGeracao DATE,
    ADD COLUMN IF NOT EXISTS dtInicioVinculoEmprAnterior DATE,
    ADD COLUMN IF NOT EXISTS dtNascto DATE,
    ADD COLUMN IF NOT EXISTS dtNomeacaoEstat DATE,
    ADD COLUMN IF NOT EXISTS dtOpcaoFGTS DATE,
    ADD COLUMN IF NOT EXISTS dtPosseEstat DATE,
    ADD COLUMN IF NOT EXISTS dtPrevistoTerminoTSVES DATE,
    ADD COLUMN IF NOT EXISTS dtPriHab DATE,
    ADD COLUMN IF NOT EXISTS dtTermino DATE,
    ADD COLUMN IF NOT EXISTS dtTransfDom DATE,
    ADD COLUMN IF NOT EXISTS dtValidadeCNH DATE,
    ADD COLUMN IF NOT EXISTS dtValidadeOC DATE,
    ADD COLUMN IF NOT EXISTS emaiAlternativoContato VARCHAR,
    ADD COLUMN IF NOT EXISTS emaiPrincipalContato VARCHAR,
    ADD COLUMN IF NOT EXISTS estadoCivil INTEGER,
    ADD COLUMN IF NOT EXISTS ESTipoCategoria INTEGER,
    ADD COLUMN IF NOT EXISTS EsTipoVinculo INTEGER,
    ADD COLUMN IF NOT EXISTS Evento VARCHAR,
    ADD COLUMN IF NOT EXISTS Exportado VARCHAR,
    ADD COLUMN IF NOT EXISTS filhosBrEstrang VARCHAR,
    ADD COLUMN IF NOT EXISTS foneAlternativoContato VARCHAR,
    ADD COLUMN IF NOT EXISTS fonePrincipalContato VARCHAR,
    ADD COLUMN IF NOT EXISTS grauInstrucao INTEGER,
    ADD COLUMN IF NOT EXISTS hipLeg INTEGER,
    ADD COLUMN IF NOT EXISTS HoraGeracao VARCHAR,
    ADD COLUMN IF NOT EXISTS IdEvento VARCHAR,
    ADD COLUMN IF NOT EXISTS indAdmissao INTEGER,
    ADD COLUMN IF NOT EXISTS IndExportacao VARCHAR,
    ADD COLUMN IF NOT EXISTS indPrimeiroEmprego VARCHAR,
    ADD COLUMN IF NOT EXISTS indProvimEstat INTEGER,
    ADD COLUMN IF NOT EXISTS indRetificacao INTEGER,
    ADD COLUMN IF NOT EXISTS infoCota VARCHAR,
    ADD COLUMN IF NOT EXISTS infoOnusCedente INTEGER,
    ADD COLUMN IF NOT EXISTS justContr1 VARCHAR,
    ADD COLUMN IF NOT EXISTS justContr2 VARCHAR,
    ADD COLUMN IF NOT EXISTS justContr3 VARCHAR,
    ADD COLUMN IF NOT EXISTS justContr4 VARCHAR,
    ADD COLUMN IF NOT EXISTS justprorr1 VARCHAR,
    ADD COLUMN IF NOT EXISTS justprorr2 VARCHAR,
    ADD COLUMN IF NOT EXISTS justprorr3 VARCHAR,
    ADD COLUMN IF NOT EXISTS justprorr4 VARCHAR,
    ADD COLUMN IF NOT EXISTS matricAntDom VARCHAR,
    ADD COLUMN IF NOT EXISTS matricOrigemTSVDS VARCHAR,
    ADD COLUMN IF NOT EXISTS matricTrabSubstituidoTemp VARCHAR,
    ADD COLUMN IF NOT EXISTS matricula VARCHAR,
    ADD COLUMN IF NOT EXISTS matriculaCedente VARCHAR,
    ADD COLUMN IF NOT EXISTS matriculaEmpregadorAnterior VARCHAR,
    ADD COLUMN IF NOT EXISTS mesDataBase INTEGER,
    ADD COLUMN IF NOT EXISTS motivoContratacaoTemp INTEGER,
    ADD COLUMN IF NOT EXISTS mtvAlter INTEGER,
    ADD COLUMN IF NOT EXISTS natAtividade INTEGER,
    ADD COLUMN IF NOT EXISTS natEstagioTSVES VARCHAR,
    ADD COLUMN IF NOT EXISTS nisTrab VARCHAR,
    ADD COLUMN IF NOT EXISTS nivEstagioTSVES VARCHAR,
    ADD COLUMN IF NOT EXISTS nomeCidadeEndExt VARCHAR,
    ADD COLUMN IF NOT EXISTS nomeCoordenadorTSVES VARCHAR,
    ADD COLUMN IF NOT EXISTS nomeMae VARCHAR,
    ADD COLUMN IF NOT EXISTS nomePai VARCHAR,
    ADD COLUMN IF NOT EXISTS nomeRazaoAgIntTSVES VARCHAR,
    ADD COLUMN IF NOT EXISTS nomeRazaoInstEnsTSVES VARCHAR,
    ADD COLUMN IF NOT EXISTS nomeSoc VARCHAR,
    ADD COLUMN IF NOT EXISTS nomeTrab VARCHAR,
    ADD COLUMN IF NOT EXISTS nrApoliceTSVES VARCHAR,
    ADD COLUMN IF NOT EXISTS nrCNH VARCHAR,
    ADD COLUMN IF NOT EXISTS nrCrmAso VARCHAR,
    ADD COLUMN IF NOT EXISTS nrCtps VARCHAR,
    ADD COLUMN IF NOT EXISTS nrInscrAlocTemp VARCHAR,
    ADD COLUMN IF NOT EXISTS nrInscrAprend VARCHAR,
    ADD COLUMN IF NOT EXISTS nrInscricao VARCHAR,
    ADD COLUMN IF NOT EXISTS nrInscricaoLocTrab VARCHAR,
    ADD COLUMN IF NOT EXISTS nrInscrTomaServ VARCHAR,
    ADD COLUMN IF NOT EXISTS nrLogradLocTrabDom VARCHAR,
    ADD COLUMN IF NOT EXISTS nrLogradouroAgIntTSVES VARCHAR,
    ADD COLUMN IF NOT EXISTS nrLogradouroEndBR VARCHAR,
    ADD COLUMN IF NOT EXISTS nrLogradouroEndExt VARCHAR,
    ADD COLUMN IF NOT EXISTS nrLogradouroInstEnsTSVES VARCHAR,
    ADD COLUMN IF NOT EXISTS nrOC VARCHAR,
    ADD COLUMN IF NOT EXISTS NroFilial INTEGER,
    ADD COLUMN IF NOT EXISTS nrProcJud VARCHAR,
    ADD COLUMN IF NOT EXISTS nrProcJudAlvJud VARCHAR,
    ADD COLUMN IF NOT EXISTS nrRecibo VARCHAR,
    ADD COLUMN IF NOT EXISTS nrReciboRetorno VARCHAR,
    ADD COLUMN IF NOT EXISTS nrRecINfPrelim VARCHAR,
    ADD COLUMN IF NOT EXISTS nrRG VARCHAR,
    ADD COLUMN IF NOT EXISTS nrRIC VARCHAR,
    ADD COLUMN IF NOT EXISTS nrRNE VARCHAR,
    ADD COLUMN IF NOT EXISTS obsContrTrab0 VARCHAR,
    ADD COLUMN IF NOT EXISTS obsContrTrab1 VARCHAR,
    ADD COLUMN IF NOT EXISTS obsContrTrab10 VARCHAR,
    ADD COLUMN IF NOT EXISTS obsContrTrab11 VARCHAR,
    ADD COLUMN IF NOT EXISTS obsContrTrab12 VARCHAR,
    ADD COLUMN IF NOT EXISTS obsContrTrab13 VARCHAR,
    ADD COLUMN IF NOT EXISTS obsContrTrab14 VARCHAR,
    ADD COLUMN IF NOT EXISTS obsContrTrab15 VARCHAR,
    ADD COLUMN IF NOT EXISTS obsContrTrab16 VARCHAR,
    ADD COLUMN IF NOT EXISTS obsContrTrab17 VARCHAR,
    ADD COLUMN IF NOT EXISTS obsContrTrab18 VARCHAR,
    ADD COLUMN IF NOT EXISTS obsContrTrab19 VARCHAR,
    ADD COLUMN IF NOT EXISTS obsContrTrab2 VARCHAR,
    ADD COLUMN IF NOT EXISTS obsContrTrab20 VARCHAR,
    ADD COLUMN IF NOT EXISTS obsContrTrab3 VARCHAR,
    ADD COLUMN IF NOT EXISTS obsContrTrab4 VARCHAR,
    ADD COLUMN IF NOT EXISTS obsContrTrab5 VARCHAR,
    ADD COLUMN IF NOT EXISTS obsContrTrab6 VARCHAR,
    ADD COLUMN IF NOT EXISTS obsContrTrab7 VARCHAR,
    ADD COLUMN IF NOT EXISTS obsContrTrab8 VARCHAR,
    ADD COLUMN IF NOT EXISTS obsContrTrab9 VARCHAR,
    ADD COLUMN IF NOT EXISTS observacaoEmprAnterior VARCHAR,
    ADD COLUMN IF NOT EXISTS ObservacaoInfoDefic VARCHAR,
    ADD COLUMN IF NOT EXISTS optanteFGTS INTEGER,
    ADD COLUMN IF NOT EXISTS orgaoEmissorOC VARCHAR,
    ADD COLUMN IF NOT EXISTS orgaoEmissorRG VARCHAR,
    ADD COLUMN IF NOT EXISTS orgaoEmissorRIC VARCHAR,
    ADD COLUMN IF NOT EXISTS orgaoEmissorRNE VARCHAR,
    ADD COLUMN IF NOT EXISTS paisNacionalidade VARCHAR,
    ADD COLUMN IF NOT EXISTS paisNascto VARCHAR,
    ADD COLUMN IF NOT EXISTS paisResidenciaEndExt VARCHAR,
    ADD COLUMN IF NOT EXISTS procEmi INTEGER,
    ADD COLUMN IF NOT EXISTS qtdHorasTF NUMERIC(15,2),
    ADD COLUMN IF NOT EXISTS racaCor INTEGER,
    ADD COLUMN IF NOT EXISTS reabilitacaoInfoDefic VARCHAR,
    ADD COLUMN IF NOT EXISTS serieCtps VARCHAR,
    ADD COLUMN IF NOT EXISTS sexo VARCHAR,
    ADD COLUMN IF NOT EXISTS tmpParc VARCHAR,
    ADD COLUMN IF NOT EXISTS tpAdmissao INTEGER,
    ADD COLUMN IF NOT EXISTS tpAmb INTEGER,
    ADD COLUMN IF NOT EXISTS tpContrato INTEGER,
    ADD COLUMN IF NOT EXISTS tpInclContr INTEGER,
    ADD COLUMN IF NOT EXISTS tpInscrAlocTemp INTEGER,
    ADD COLUMN IF NOT EXISTS tpInscrAprend INTEGER,
    ADD COLUMN IF NOT EXISTS tpInscricao INTEGER,
    ADD COLUMN IF NOT EXISTS tpInscricaoLocTrab INTEGER,
    ADD COLUMN IF NOT EXISTS tpInscrTomaServ INTEGER,
    ADD COLUMN IF NOT EXISTS tpJornadaTF INTEGER,
    ADD COLUMN IF NOT EXISTS tpLogradLocTrabDom VARCHAR,
    ADD COLUMN IF NOT EXISTS tpLogradouroEndBR VARCHAR,
    ADD COLUMN IF NOT EXISTS tpPlanRP INTEGER,
    ADD COLUMN IF NOT EXISTS tpProvEstat INTEGER,
    ADD COLUMN IF NOT EXISTS tpRegimeJor INTEGER,
    ADD COLUMN IF NOT EXISTS tpRegimePrev INTEGER,
    ADD COLUMN IF NOT EXISTS tpRegimeTrab INTEGER,
    ADD COLUMN IF NOT EXISTS tpRegPrevCedente INTEGER,
    ADD COLUMN IF NOT EXISTS tpRegTrabCedente INTEGER,
    ADD COLUMN IF NOT EXISTS trabAposentado VARCHAR,
    ADD COLUMN IF NOT EXISTS ufAgIntTSVES VARCHAR,
    ADD COLUMN IF NOT EXISTS ufCNH VARCHAR,
    ADD COLUMN IF NOT EXISTS ufCrmAso VARCHAR,
    ADD COLUMN IF NOT EXISTS ufCtps VARCHAR,
    ADD COLUMN IF NOT EXISTS ufEndBR VARCHAR,
    ADD COLUMN IF NOT EXISTS ufInstEnsTSVES VARCHAR,
    ADD COLUMN IF NOT EXISTS ufLocTrabDom VARCHAR,
    ADD COLUMN IF NOT EXISTS ufNascto VARCHAR,
    ADD COLUMN IF NOT EXISTS unidSalFixo INTEGER,
    ADD COLUMN IF NOT EXISTS verProc VARCHAR,
    ADD COLUMN IF NOT EXISTS versao VARCHAR,
    ADD COLUMN IF NOT EXISTS vlrBolsaTSVES NUMERIC(15,2),
    ADD COLUMN IF NOT EXISTS vlrSalFixo NUMERIC(15,2);

CREATE TABLE IF NOT EXISTS ESO_CAD_TRABALHADOR_DEP (ChaveAlteracao VARCHAR);
ALTER TABLE ESO_CAD_TRABALHADOR_DEP ADD COLUMN IF NOT EXISTS chvIdentificacao VARCHAR,
    ADD COLUMN IF NOT EXISTS CodEmpresa VARCHAR,
    ADD COLUMN IF NOT EXISTS CodPessoa INTEGER,
    ADD COLUMN IF NOT EXISTS cpfDep VARCHAR,
    ADD COLUMN IF NOT EXISTS cpfTrab VARCHAR,
    ADD COLUMN IF NOT EXISTS DataGeracao DATE,
    ADD COLUMN IF NOT EXISTS depIRRF VARCHAR,
    ADD COLUMN IF NOT EXISTS depPlan VARCHAR,
    ADD COLUMN IF NOT EXISTS depRPPS VARCHAR,
    ADD COLUMN IF NOT EXISTS depSF VARCHAR,
    ADD COLUMN IF NOT EXISTS dtNascto DATE,
    ADD COLUMN IF NOT EXISTS HoraGeracao VARCHAR,
    ADD COLUMN IF NOT EXISTS incTrab VARCHAR,
    ADD COLUMN IF NOT EXISTS matricula VARCHAR,
    ADD COLUMN IF NOT EXISTS nisTrab VARCHAR,
    ADD COLUMN IF NOT EXISTS nomeDep VARCHAR,
    ADD COLUMN IF NOT EXISTS NroDependente INTEGER,
    ADD COLUMN IF NOT EXISTS NroFilial INTEGER,
    ADD COLUMN IF NOT EXISTS tpDep VARCHAR;


-- Event ids handed out by CR_f77GetIdEvento (the S-2190 send, as every eSocial event).
CREATE TABLE IF NOT EXISTS ESO_EVENTO_CONTROLE (IdEvento VARCHAR);
ALTER TABLE ESO_EVENTO_CONTROLE ADD COLUMN IF NOT EXISTS TpInscr INTEGER,
    ADD COLUMN IF NOT EXISTS NrInscr VARCHAR,
    ADD COLUMN IF NOT EXISTS DtEvento VARCHAR,
    ADD COLUMN IF NOT EXISTS HrEvento VARCHAR,
    ADD COLUMN IF NOT EXISTS NrSeql INTEGER,
    ADD COLUMN IF NOT EXISTS Evento VARCHAR,
    ADD COLUMN IF NOT EXISTS GrupoEvento INTEGER,
    ADD COLUMN IF NOT EXISTS IdChave VARCHAR,
    ADD COLUMN IF NOT EXISTS nroRecibo VARCHAR;

-- ---------------------------------------------------------------------------------------------
-- GFIP code history (f76HistoricoCodGfip, o76HistoricoCodGfip) and the GPS print's report list
-- ---------------------------------------------------------------------------------------------
CREATE TABLE IF NOT EXISTS HIST_COD_GFIP (hcgCodPessoa INTEGER);
ALTER TABLE HIST_COD_GFIP ADD COLUMN IF NOT EXISTS hcgDataCodigo DATE,
    ADD COLUMN IF NOT EXISTS hcgCategTrab VARCHAR,
    ADD COLUMN IF NOT EXISTS hcgClasseContrib VARCHAR,
    ADD COLUMN IF NOT EXISTS hcgOcorrencia VARCHAR,
    ADD COLUMN IF NOT EXISTS hcgReserva VARCHAR,
    ADD COLUMN IF NOT EXISTS hcgESCodCateg VARCHAR,
    ADD COLUMN IF NOT EXISTS hcgESGrauExp INTEGER,
    ADD COLUMN IF NOT EXISTS hcgCodEmpresa VARCHAR,
    ADD COLUMN IF NOT EXISTS hcgNroFilial INTEGER,
    ADD COLUMN IF NOT EXISTS hcgNroMatrExterno INTEGER,
    ADD COLUMN IF NOT EXISTS hcgNroRegistro INTEGER,
    ADD COLUMN IF NOT EXISTS hcgNroDocumento VARCHAR,
    ADD COLUMN IF NOT EXISTS hcgTipoMovimento VARCHAR,
    ADD COLUMN IF NOT EXISTS hcgDataDocumento DATE,
    ADD COLUMN IF NOT EXISTS hcgDataRetroatDocumento DATE,
    ADD COLUMN IF NOT EXISTS hcgObservacaoDocumento VARCHAR;

CREATE TABLE IF NOT EXISTS RELDOC_DETAL (rldCodIdent VARCHAR);
ALTER TABLE RELDOC_DETAL ADD COLUMN IF NOT EXISTS rldCodDetal VARCHAR,
    ADD COLUMN IF NOT EXISTS rldDenominacao VARCHAR,
    ADD COLUMN IF NOT EXISTS rldNomeExt VARCHAR,
    ADD COLUMN IF NOT EXISTS rldNroTabelas INTEGER;

-- ---------------------------------------------------------------------------------------------
-- Code tables the pick lists and CR_fGetDescrCarac read (code, description, RAIS code, reserve)
-- ---------------------------------------------------------------------------------------------
DO $$
DECLARE t TEXT;
BEGIN
  FOREACH t IN ARRAY ARRAY['ESTADO', 'TABCDREC', 'TPLOGRAD', 'PRPLADOC', 'CATEGTRA', 'CATTRAES', 'TABOCESO',
                           'TABOCOR', 'TPMOTMOV', 'TPBNPRPP', 'TPCEBNPR', 'GRAUINST', 'RACACOR', 'ESTCIVIL',
                           'NACIONAL', 'PARECMED', 'TIPOSAL', 'TIPCONTR', 'LOCACID', 'HSTSALAR', 'TPEQUIP'] LOOP
    EXECUTE format('CREATE TABLE IF NOT EXISTS %s (cadCodDetAssunto VARCHAR)', t);
    EXECUTE format('ALTER TABLE %s ADD COLUMN IF NOT EXISTS cadDenominacao VARCHAR, '
                   'ADD COLUMN IF NOT EXISTS cadCodRAIS VARCHAR, ADD COLUMN IF NOT EXISTS cadReserva VARCHAR', t);
  END LOOP;
END $$;
ALTER TABLE GRAUINST ADD COLUMN IF NOT EXISTS CadGrauInstESocial VARCHAR;
ALTER TABLE TIPOSAL ADD COLUMN IF NOT EXISTS cadTipoSalESocial VARCHAR, ADD COLUMN IF NOT EXISTS cadTipoSalHmlg INTEGER;
ALTER TABLE TIPCONTR ADD COLUMN IF NOT EXISTS cadcodTipoContreSocial VARCHAR, ADD COLUMN IF NOT EXISTS cadCodTipoContrTRCT VARCHAR;

-- The pay-code base the register check (f77ESOSaneamentoInfo) joins with RUBRICA and GRUPAMENTO_RUBRICA.
CREATE TABLE IF NOT EXISTS BASE (basCodigoRubricaBase INTEGER);
ALTER TABLE BASE ADD COLUMN IF NOT EXISTS basCodigoRubricaIncid INTEGER;

-- ---------------------------------------------------------------------------------------------
-- Seed rows
-- ---------------------------------------------------------------------------------------------
INSERT INTO ESTADO (cadCodDetAssunto, cadDenominacao) VALUES
    ('PR', 'Paraná'), ('SC', 'Santa Catarina'), ('SP', 'São Paulo'), ('RJ', 'Rio de Janeiro'), ('MG', 'Minas Gerais');

-- GPS collection codes (the GPS register's Código de Recolhimento).
INSERT INTO TABCDREC (cadCodDetAssunto, cadDenominacao) VALUES
    ('130', 'Recolhimento ao FGTS e informações à Previdência Social relativas ao trabalhador avulso portuário'),
    ('155', 'Recolhimento ao FGTS e informações à Previdência Social de tomador de serviço / obra de construção civil'),
    ('211', 'Declaração para a Previdência Social de cooperativa de trabalho relativa aos cooperados');

INSERT INTO PRPLADOC (cadCodDetAssunto, cadDenominacao) VALUES
    ('1', 'PGR - Programa de Gerenciamento de Riscos'), ('2', 'PCMSO - Programa de Controle Médico de Saúde Ocupacional');

-- GFIP code history: SEFIP categories and occurrences, eSocial categories and exposure grades, moves.
INSERT INTO CATEGTRA (cadCodDetAssunto, cadDenominacao) VALUES
    ('01', 'Empregado'), ('05', 'Contribuinte individual - diretor não empregado com FGTS'),
    ('13', 'Contribuinte individual - trabalhador autônomo');
INSERT INTO TABOCOR (cadCodDetAssunto, cadDenominacao) VALUES
    ('00', 'Não exposição a agente nocivo'), ('01', 'Não exposição a agente nocivo - múltiplos vínculos'),
    ('04', 'Exposição a agente nocivo - aposentadoria especial aos 25 anos');
INSERT INTO CATTRAES (cadCodDetAssunto, cadDenominacao) VALUES
    ('101', 'Empregado - Geral'), ('103', 'Empregado - Aprendiz'), ('721', 'Contribuinte individual - Diretor não empregado com FGTS');
INSERT INTO TABOCESO (cadCodDetAssunto, cadDenominacao) VALUES
    ('1', 'Não ensejador de aposentadoria especial'), ('2', 'Ensejador de aposentadoria especial - 15 anos'),
    ('3', 'Ensejador de aposentadoria especial - 20 anos'), ('4', 'Ensejador de aposentadoria especial - 25 anos');
INSERT INTO TPMOTMOV (cadCodDetAssunto, cadDenominacao) VALUES
    ('01', 'Admissão'), ('02', 'Alteração de categoria'), ('03', 'Alteração de ocorrência');

-- Social-security benefits (eSocial table 25) and their end reasons.
INSERT INTO TPBNPRPP (cadCodDetAssunto, cadDenominacao) VALUES
    ('0101', 'Aposentadoria por idade e tempo de contribuição'), ('0102', 'Aposentadoria por idade'),
    ('0601', 'Pensão por morte');
INSERT INTO TPCEBNPR (cadCodDetAssunto, cadDenominacao) VALUES
    ('01', 'Óbito'), ('02', 'Reversão'), ('03', 'Por decisão judicial');

-- The GPS print's report models (f77GrpsImprime picks one; its file is under <DirSistema>RELATS\).
INSERT INTO RELDOC_DETAL (rldCodIdent, rldCodDetal, rldDenominacao, rldNomeExt, rldNroTabelas) VALUES
    ('GRPS', 'GPS', 'Guia da Previdência Social - GPS', 'rrgps.rpt', 1),
    ('GRPS', 'GPSR', 'Relação de valores da GPS por guia', 'rrgpsr.rpt', 1);
