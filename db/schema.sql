-- Schema of the local PostgreSQL database (stand-in for the customer's database, kind 3), loaded by
-- db/start.sh. Tables and columns are those the code's SQL names; names are unquoted (PostgreSQL folds
-- them, so every spelling the code uses finds them); types follow how the code compares the columns
-- (codes in quotes → VARCHAR, numbers → INTEGER, dates → DATE, times kept as 'hh:mm:ss' text).
-- Every column but the key may be NULL. Each program's jobs add their tables below.

-- ---------------------------------------------------------------------------------------------
-- What the programs' start reads: users, profiles, stations, licence, version, options, companies,
-- branches, parameters.
-- ---------------------------------------------------------------------------------------------

CREATE TABLE SIS_USUARIO (
    Codigo VARCHAR(20) PRIMARY KEY,         -- user code, upper case
    Nome VARCHAR(60),
    Senha VARCHAR(128),
    Situacao INTEGER,
    Email VARCHAR(120),
    DataAcessoAtu DATE,
    HoraAcessoAtu VARCHAR(8),
    EstacaoAcessoAtu VARCHAR(60),
    TentativasSemSucessoAtu INTEGER,
    DataAcessoAnt DATE,
    HoraAcessoAnt VARCHAR(8),
    EstacaoAcessoAnt VARCHAR(60),
    TentativasSemSucessoAnt INTEGER,
    usrCodigo VARCHAR(20),
    usrNvlAcesso INTEGER
);

CREATE TABLE SIS_ADMIN (
    UserID VARCHAR(20) PRIMARY KEY
);

CREATE TABLE SIS_PERFIL (
    Codigo VARCHAR(20) PRIMARY KEY,
    Descricao VARCHAR(60),
    Supervisor INTEGER                      -- <> 0: its time restrictions (SIS_PERFIL_RESTRICAO) hold for users below level 0
);

CREATE TABLE SIS_USUARIO_PERFIL (
    CodUsuario VARCHAR(20),
    CodPerfil VARCHAR(20),
    PRIMARY KEY (CodUsuario, CodPerfil)
);

CREATE TABLE SIS_PERFIL_RESTRICAO (
    CodPerfil VARCHAR(20),
    DiaSemana INTEGER,                      -- 1 = Sunday
    InicioRestricao VARCHAR(4),             -- HHMM
    FimRestricao VARCHAR(4)
);

CREATE TABLE SIS_PERFIL_EMPRESA (
    CodPerfil VARCHAR(20),
    CodEmpresa VARCHAR(10)
);

CREATE TABLE SIS_PERFIL_FILIAL (
    CodPerfil VARCHAR(20),
    CodEmpresa VARCHAR(10),
    NroFilial INTEGER
);

CREATE TABLE SIS_PERFIL_LOTACAO (
    CodPerfil VARCHAR(20),
    CodEmpresa VARCHAR(10),
    NroFilial INTEGER,
    CodLotacao VARCHAR(20)
);

CREATE TABLE SIS_USUARIO_EMPRESA (
    CodUsuario VARCHAR(20),
    CodEmpresa VARCHAR(10)
);

CREATE TABLE SIS_USUARIO_ESTACAO (
    Codigo VARCHAR(20),
    Estacao VARCHAR(60),
    Modulo INTEGER
);

CREATE TABLE ESTACAO_TRABALHO (
    etbCodEmpresa VARCHAR(10),
    etbNroEstacao INTEGER,
    etbLogin INTEGER,
    etbLogout INTEGER
);

CREATE TABLE SIS_MODULO_LIBERADO (
    NroModulo INTEGER PRIMARY KEY,
    ChaveAcesso INTEGER
);

-- Module options read by CR_fGetOpcaoModulo(module, option, value) (e.g. 9/3 user control,
-- 9/4 login attempts, 9/5 station limit, 9/9 last access shown). The real table name is not in the code.
CREATE TABLE SIS_OPCAO_MODULO (
    NroModulo INTEGER,
    NroOpcao INTEGER,
    Conteudo VARCHAR(255),
    PRIMARY KEY (NroModulo, NroOpcao)
);

CREATE TABLE DB_VERSAO (
    dbvVersao VARCHAR(10),
    dbvDataGeracao DATE
);

CREATE TABLE SIS_CONTROLE_SERVICO (
    Versao VARCHAR(10),
    NroServico INTEGER,
    DataExecucao DATE
);

CREATE TABLE SIS_VERSAO_PROGRAMA (
    vpgNomePrograma VARCHAR(60) PRIMARY KEY,
    vpgVersao VARCHAR(20),
    vpgDataHora VARCHAR(20),
    vpgTamanho INTEGER
);

CREATE TABLE CST_CUSTOMIZACAO (
    CD_CUSTOM_ID VARCHAR(10),
    NM_CUSTOM VARCHAR(60),
    DS_RES VARCHAR(255),
    DS_DET_01 VARCHAR(255),
    DS_DET_02 VARCHAR(255),
    DS_DET_03 VARCHAR(255),
    DS_DET_04 VARCHAR(255),
    DS_DET_05 VARCHAR(255)
);

CREATE TABLE EMPRESA (
    empCodEmpresa VARCHAR(10) PRIMARY KEY,
    empRazaoSocial VARCHAR(100),
    empNomeFantasia VARCHAR(60),
    empCodEmpresaMae VARCHAR(10),
    empTipoEmpresa VARCHAR(2),
    empReserva VARCHAR(60),
    empNroLicenca INTEGER,
    empNroEstacoes INTEGER
);

CREATE TABLE FILIAL (
    filCodEmpresa VARCHAR(10),
    filNroFilial INTEGER,
    filNomeFilial VARCHAR(60),
    filCGCCompleto VARCHAR(20),
    filCEINumero VARCHAR(20),
    filCPFNumero VARCHAR(14),
    filCodTipoLogradouro VARCHAR(10),
    filEndRua VARCHAR(80),
    filEndNumero VARCHAR(10),
    filEndComplem VARCHAR(40),
    filEndBairro VARCHAR(60),
    filEndCidade VARCHAR(60),
    filEndEstado VARCHAR(2),
    filEndCEP VARCHAR(9),
    filTelefone VARCHAR(20),
    filRamal VARCHAR(10),
    filHabilitado INTEGER,                  -- 0 or NULL: branch in use
    PRIMARY KEY (filCodEmpresa, filNroFilial)
);

-- Which company's tables (positions, sections, schedules, pay codes...) a company uses.
CREATE TABLE EMPRESA_DESCRITOR (
    dcrCodEmpresa VARCHAR(10) PRIMARY KEY,
    dcrCodEmpBenef VARCHAR(10),
    dcrCodEmpCargo VARCHAR(10),
    dcrCodEmpCCusto VARCHAR(10),
    dcrCodEmpEquip VARCHAR(10),
    dcrCodEmpExMed VARCHAR(10),
    dcrCodEmpHorar VARCHAR(10),
    dcrCodEmpLotac VARCHAR(10),
    dcrCodEmpPrest VARCHAR(10),
    dcrCodEmpRubrica VARCHAR(10),
    dcrCodEmpTpFolha VARCHAR(10)
);

CREATE TABLE PARAMETRO_INSTALACAO (
    parInsNroSequencial INTEGER PRIMARY KEY,
    parInsNomeParametro VARCHAR(60),
    parInsConteudoParam VARCHAR(255)
);

CREATE TABLE PARAMETRO_GLOBAL (
    parGloNroSequencial INTEGER PRIMARY KEY,
    parGloConteudoParam VARCHAR(255)
);

CREATE TABLE PARAMETRO_EMPRESA (
    parEmpCodEmpresa VARCHAR(10),
    parEmpNroSequencial INTEGER,
    parEmpConteudoParam VARCHAR(255),
    PRIMARY KEY (parEmpCodEmpresa, parEmpNroSequencial)
);

CREATE TABLE PARAMETRO_FILIAL (
    parFilCodEmpresa VARCHAR(10),
    parFilNroFilial INTEGER,
    parFilNroSequencial INTEGER,
    parFilConteudoParam VARCHAR(255),
    PRIMARY KEY (parFilCodEmpresa, parFilNroFilial, parFilNroSequencial)
);

CREATE TABLE PARAMETRO_ESOCIAL_GLOBAL (
    parGloNroSequencial INTEGER PRIMARY KEY,
    parGloNomeParametro VARCHAR(60),
    parGloConteudoParam VARCHAR(255)
);

CREATE TABLE PARAMETRO_ESOCIAL_EMPRESA (
    parEmpCodEmpresa VARCHAR(10),
    parEmpNroSequencial INTEGER,
    parEmpNomeParametro VARCHAR(60),
    parEmpConteudoParam VARCHAR(255),
    PRIMARY KEY (parEmpCodEmpresa, parEmpNroSequencial)
);

CREATE TABLE PARAMETRO_ESOCIAL_FILIAL (
    parFilCodEmpresa VARCHAR(10),
    parFilNroFilial INTEGER,
    parFilNroSequencial INTEGER,
    parFilNomeParametro VARCHAR(60),
    parFilConteudoParam VARCHAR(255),
    PRIMARY KEY (parFilCodEmpresa, parFilNroFilial, parFilNroSequencial)
);

-- Edit masks read by CR_fGetMascEdicao(field number, criterion, mask, format): the MaskEdBox mask and
-- the VB Format string of a field, 'global' or per bank branch.
CREATE TABLE MASCARA_EDICAO (
    masNroCampo INTEGER,
    masCampoDesemp VARCHAR(20),
    masEdicaoFormat VARCHAR(60),
    masEdicaoMask VARCHAR(60),
    PRIMARY KEY (masNroCampo, masCampoDesemp)
);
