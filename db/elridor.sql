-- 011 ElriDor (data dictionary): the dictionary tables DCN_*, with the column types that the program's own
-- converter (DIC_ConvBD, CR_fTpDado for PostgreSQL) gives them, and a small dictionary that describes some
-- tables of this database. Field types (cmpTipo) are the DAO codes the program lists: 3 INT, 4 LONGO,
-- 6 SINGLE, 7 DOUBLE, 8 DATA, 10 CHAR, 12 MEMO. Table classes (tabClasse): 0 characteristic, 1 general
-- register, 2 individual register, 3 individual storage, 4 relationship, 5 system, 6 temporary; tabTipo 0 =
-- current, 1 = obsolete.

CREATE TABLE DCN_TABELA (
    tabNome VARCHAR(40) NOT NULL,
    tabDescricao VARCHAR(60),
    tabObserv VARCHAR(255),
    tabClasse SMALLINT,
    tabOcorrencias INTEGER,
    tabTamRegistro SMALLINT,
    tabNomeExterno VARCHAR(12),
    tabTipo SMALLINT,
    tabNomeSegmento VARCHAR(30),
    tabFatorIndividual SMALLINT,
    tabDono SMALLINT,
    tabPodeImportar SMALLINT,
    tabFamiliaDados SMALLINT,
    tabOrdemImport SMALLINT,
    tabGeraChave SMALLINT,
    tabMantemConteudo SMALLINT,
    CONSTRAINT PK_DCN_TABELA PRIMARY KEY (tabNome)
);

CREATE TABLE DCN_CAMPO (
    cmpTabNome VARCHAR(40) NOT NULL,
    cmpNroCampo SMALLINT NOT NULL,
    cmpNome VARCHAR(40) NOT NULL,
    cmpDescricao VARCHAR(60),
    cmpTipo SMALLINT,
    cmpTamanho SMALLINT,
    cmpTamLayOut DECIMAL(18,6),
    cmpChaveEstrang SMALLINT,
    cmpTabChvEstrang VARCHAR(40),
    cmpObserv VARCHAR(255),
    cmpChavePrimaria SMALLINT,
    cmpObrigatorio SMALLINT,
    cmpAlias VARCHAR(5),
    cmpLista SMALLINT,
    CONSTRAINT PK_DCN_CAMPO PRIMARY KEY (cmpTabNome, cmpNroCampo, cmpNome)
);
CREATE INDEX IX1_DCN_CAMPO ON DCN_CAMPO (cmpTabChvEstrang);

CREATE TABLE DCN_INDICE (
    idxTabNome VARCHAR(40) NOT NULL,
    idxNome VARCHAR(15) NOT NULL,
    idxUnico SMALLINT,
    idxPrimario SMALLINT,
    idxObserv VARCHAR(255),
    idxNomeSegmento VARCHAR(30),
    CONSTRAINT PK_DCN_INDICE PRIMARY KEY (idxTabNome, idxNome)
);

CREATE TABLE DCN_CMPINDICE (
    cixTabNome VARCHAR(40) NOT NULL,
    cixIdxNome VARCHAR(15) NOT NULL,
    cixPosicao SMALLINT NOT NULL,
    cixNomeCampo VARCHAR(40),
    cixOrdClassif SMALLINT,
    CONSTRAINT PK_DCN_CMPINDICE PRIMARY KEY (cixTabNome, cixIdxNome, cixPosicao)
);

CREATE TABLE DCN_TIPODADO (
    tpdTipoBanco SMALLINT NOT NULL,
    tpdTipoDadoVB SMALLINT NOT NULL,
    tpdTipoDadoODBC VARCHAR(20),
    CONSTRAINT PK_DCN_TIPODADO PRIMARY KEY (tpdTipoBanco, tpdTipoDadoVB)
);
CREATE INDEX IX1_DCN_TIPODADO ON DCN_TIPODADO (tpdTipoDadoVB);

CREATE TABLE DCN_RELATORIO (
    relCodigo VARCHAR(6) NOT NULL,
    relTipo VARCHAR(1),
    relDescricao VARCHAR(50),
    CONSTRAINT PK_DCN_RELATORIO PRIMARY KEY (relCodigo)
);

CREATE TABLE DCN_IMPORTACAO (
    impFamiliaDados SMALLINT NOT NULL,
    impTabela VARCHAR(30) NOT NULL,
    impOrdem SMALLINT,
    impGeraChave SMALLINT,
    impNomeExterno VARCHAR(12),
    CONSTRAINT PK_DCN_IMPORTACAO PRIMARY KEY (impFamiliaDados, impTabela)
);

-- The dictionary: six current tables (LOTACAO importable from its text file LOTACAO.TXT: company 3,
-- lotação 10, name 40 and in-use flag 1 characters a line) and one obsolete one. Volumes (tabOcorrencias x tabFatorIndividual x
-- tabTamRegistro over the current tables): general registers 5x1x120 + 2x1x220 + 20x1x100 + 40x1x90 = 6640
-- bytes; individual storage 1000x12x20 = 240000 bytes.
INSERT INTO DCN_TABELA (tabNome, tabDescricao, tabObserv, tabClasse, tabOcorrencias, tabTamRegistro, tabNomeExterno,
                        tabTipo, tabNomeSegmento, tabFatorIndividual, tabDono, tabPodeImportar, tabFamiliaDados,
                        tabOrdemImport, tabGeraChave, tabMantemConteudo) VALUES
    ('EMPRESA', 'Empresas', 'Cadastro das empresas do grupo', 1, 5, 120, 'EMPRESA', 0, NULL, 1, 0, 1, 0, 1, 0, 0),
    ('FILIAL', 'Filiais das empresas', NULL, 1, 2, 220, 'FILIAL', 0, NULL, 1, 0, 1, 0, 2, 0, 0),
    ('SIS_USUARIO', 'Usuários do sistema', NULL, 5, 20, 100, NULL, 0, NULL, 1, 0, 0, 0, 0, 0, 0),
    ('DCN_RELATORIO', 'Lista de relatórios', NULL, 5, 40, 90, NULL, 0, NULL, 1, 0, 0, 0, 0, 0, 0),
    ('FICHAFINANC_HEADER', 'Ficha financeira (cabeçalho)', NULL, 3, 1000, 20, NULL, 0, NULL, 12, 0, 0, 7, 0, 0, 0),
    ('LOTACAO', 'Lotações', NULL, 1, 0, 71, 'LOTACAO.TXT', 0, NULL, 1, 0, 1, 0, 3, 0, 0),
    ('TABELA_ANTIGA', 'Tabela obsoleta', NULL, 1, 10, 50, NULL, 1, NULL, 1, 0, 0, 0, 0, 0, 0);

INSERT INTO DCN_CAMPO (cmpTabNome, cmpNroCampo, cmpNome, cmpDescricao, cmpTipo, cmpTamanho, cmpTamLayOut,
                       cmpChaveEstrang, cmpTabChvEstrang, cmpObserv, cmpChavePrimaria, cmpObrigatorio, cmpAlias,
                       cmpLista) VALUES
    ('EMPRESA', 1, 'empCodEmpresa', 'Código da empresa', 10, 10, 10, 0, NULL, NULL, 1, 1, NULL, 0),
    ('EMPRESA', 2, 'empRazaoSocial', 'Razão social', 10, 60, 60, 0, NULL, NULL, 0, 1, NULL, 0),
    ('EMPRESA', 3, 'empNomeFantasia', 'Nome fantasia', 10, 40, 40, 0, NULL, NULL, 0, 0, NULL, 0),
    ('EMPRESA', 4, 'empNroEstacoes', 'Número de estações', 3, 2, 4, 0, NULL, NULL, 0, 0, NULL, 0),
    ('FILIAL', 1, 'filCodEmpresa', 'Código da empresa', 10, 10, 10, 1, 'EMPRESA', NULL, 1, 1, NULL, 0),
    ('FILIAL', 2, 'filNroFilial', 'Número da filial', 3, 2, 4, 0, NULL, NULL, 1, 1, NULL, 0),
    ('FILIAL', 3, 'filNomeFilial', 'Nome da filial', 10, 60, 60, 0, NULL, NULL, 0, 0, NULL, 0),
    ('FILIAL', 4, 'filEndCidade', 'Cidade', 10, 40, 40, 0, NULL, NULL, 0, 0, NULL, 0),
    ('SIS_USUARIO', 1, 'Codigo', 'Código do usuário', 10, 20, 0, 0, NULL, NULL, 1, 1, NULL, 0),
    ('SIS_USUARIO', 2, 'Nome', 'Nome do usuário', 10, 60, 0, 0, NULL, NULL, 0, 0, NULL, 0),
    ('SIS_USUARIO', 3, 'DataAcessoAtu', 'Data do último acesso', 8, 8, 0, 0, NULL, NULL, 0, 0, NULL, 0),
    ('DCN_RELATORIO', 1, 'relCodigo', 'Código do relatório', 10, 6, 0, 0, NULL, NULL, 1, 1, NULL, 0),
    ('DCN_RELATORIO', 2, 'relTipo', 'Tipo do relatório', 10, 1, 0, 0, NULL, NULL, 0, 0, NULL, 0),
    ('DCN_RELATORIO', 3, 'relDescricao', 'Descrição do relatório', 10, 50, 0, 0, NULL, NULL, 0, 0, NULL, 0),
    ('FICHAFINANC_HEADER', 1, 'ffhCodPessoa', 'Código da pessoa', 4, 4, 8, 0, NULL, NULL, 1, 1, NULL, 0),
    ('FICHAFINANC_HEADER', 2, 'ffhCompetencia', 'Competência', 4, 4, 6, 0, NULL, NULL, 1, 1, NULL, 0),
    ('FICHAFINANC_HEADER', 3, 'ffhValorLiquido', 'Valor líquido', 7, 8, 14, 0, NULL, NULL, 0, 0, NULL, 0),
    ('LOTACAO', 1, 'lotCodEmpresa', 'Código da empresa', 10, 10, 3, 0, NULL, NULL, 1, 1, NULL, 0),
    ('LOTACAO', 2, 'lotCodlotacao', 'Código da lotação', 10, 20, 10, 0, NULL, NULL, 1, 1, NULL, 0),
    ('LOTACAO', 3, 'lotDenominacao', 'Denominação', 10, 60, 40, 0, NULL, NULL, 0, 1, NULL, 0),
    ('LOTACAO', 4, 'lotHabilitado', 'Habilitada (0 = em uso)', 3, 2, 1, 0, NULL, NULL, 0, 0, NULL, 0),
    ('TABELA_ANTIGA', 1, 'antCodigo', 'Código', 3, 2, 0, 0, NULL, NULL, 1, 1, NULL, 0);

INSERT INTO DCN_INDICE (idxTabNome, idxNome, idxUnico, idxPrimario, idxObserv, idxNomeSegmento) VALUES
    ('EMPRESA', 'EmpresaPK', 1, 1, NULL, NULL),
    ('EMPRESA', 'EmpresaRazao', 0, 0, NULL, NULL),
    ('FILIAL', 'FilialPK', 1, 1, NULL, NULL),
    ('SIS_USUARIO', 'UsuarioPK', 1, 1, NULL, NULL),
    ('DCN_RELATORIO', 'RelatorioPK', 1, 1, NULL, NULL),
    ('FICHAFINANC_HEADER', 'FichaFinPK', 1, 1, NULL, NULL),
    ('LOTACAO', 'LotacaoPK', 1, 1, NULL, NULL),
    ('TABELA_ANTIGA', 'AntigaPK', 1, 1, NULL, NULL);

INSERT INTO DCN_CMPINDICE (cixTabNome, cixIdxNome, cixPosicao, cixNomeCampo, cixOrdClassif) VALUES
    ('EMPRESA', 'EmpresaPK', 1, 'empCodEmpresa', 0),
    ('EMPRESA', 'EmpresaRazao', 1, 'empRazaoSocial', 0),
    ('FILIAL', 'FilialPK', 1, 'filCodEmpresa', 0),
    ('FILIAL', 'FilialPK', 2, 'filNroFilial', 0),
    ('SIS_USUARIO', 'UsuarioPK', 1, 'Codigo', 0),
    ('DCN_RELATORIO', 'RelatorioPK', 1, 'relCodigo', 0),
    ('FICHAFINANC_HEADER', 'FichaFinPK', 1, 'ffhCodPessoa', 0),
    ('FICHAFINANC_HEADER', 'FichaFinPK', 2, 'ffhCompetencia', 0),
    ('LOTACAO', 'LotacaoPK', 1, 'lotCodEmpresa', 0),
    ('LOTACAO', 'LotacaoPK', 2, 'lotCodlotacao', 0),
    ('TABELA_ANTIGA', 'AntigaPK', 1, 'antCodigo', 0);

-- ODBC type names per database kind (0 Access, 1 Oracle, 2 SQL Server, 3 PostgreSQL) and DAO type code.
INSERT INTO DCN_TIPODADO (tpdTipoBanco, tpdTipoDadoVB, tpdTipoDadoODBC) VALUES
    (0, 3, 'SHORT'), (0, 4, 'LONG'), (0, 7, 'DOUBLE'), (0, 8, 'DATETIME'), (0, 10, 'TEXT'), (0, 12, 'MEMO'),
    (1, 3, 'NUMBER'), (1, 4, 'NUMBER'), (1, 7, 'NUMBER'), (1, 8, 'DATE'), (1, 10, 'VARCHAR2'), (1, 12, 'LONG'),
    (2, 3, 'smallint'), (2, 4, 'int'), (2, 7, 'numeric'), (2, 8, 'datetime'), (2, 10, 'varchar'), (2, 12, 'text'),
    (3, 3, 'int2'), (3, 4, 'int4'), (3, 7, 'numeric'), (3, 8, 'date'), (3, 10, 'varchar'), (3, 12, 'text');

INSERT INTO DCN_RELATORIO (relCodigo, relTipo, relDescricao) VALUES
    ('RDTBGR', 'G', 'Tabelas do dicionário'),
    ('RDESTR', 'G', 'Estrutura das tabelas'),
    ('RDINDC', 'G', 'Índices das tabelas'),
    ('RDLAYT', 'G', 'Layout de importação');

-- ---------------------------------------------------------------------------------------------
-- People read by the Exclusor (EXC_PessAcesso, EXC_Exclusao) and the rows it deletes (its test brings its
-- own person, so that the other parts' lists of people stay as their seeds make them). These tables are
-- shared with the other parts, so each is made when missing (with the columns the other parts' files give it)
-- and given the columns 011 reads.
-- ---------------------------------------------------------------------------------------------
CREATE TABLE IF NOT EXISTS TIPO_PESSOA (tppCodTipoPessoa VARCHAR, PRIMARY KEY (tppCodTipoPessoa));
ALTER TABLE TIPO_PESSOA ADD COLUMN IF NOT EXISTS tppDenominacao VARCHAR,
    ADD COLUMN IF NOT EXISTS tppTipoFisJur INTEGER,
    ADD COLUMN IF NOT EXISTS tppPesFisCadastro INTEGER,
    ADD COLUMN IF NOT EXISTS tppCodAgrupMatr VARCHAR,
    ADD COLUMN IF NOT EXISTS tppCodRetencao VARCHAR,
    ADD COLUMN IF NOT EXISTS tppReserva VARCHAR;

CREATE TABLE IF NOT EXISTS MATRICULA_EXTERNA (mteCodPessoa INTEGER PRIMARY KEY, mteCodEmpresa VARCHAR(10), mteNroFilial INTEGER,
    mteNroFilialChave INTEGER, mteNroMatrExterno INTEGER, mteNomeExtenso VARCHAR(100), mteUltSituacao VARCHAR(2),
    mteCandidato INTEGER, mteCodAgrupMatr VARCHAR(10), mteReserva VARCHAR(60));
ALTER TABLE MATRICULA_EXTERNA ADD COLUMN IF NOT EXISTS mteCodEmpresa VARCHAR,
    ADD COLUMN IF NOT EXISTS mteNroFilialChave INTEGER,
    ADD COLUMN IF NOT EXISTS mteCodAgrupMatr VARCHAR,
    ADD COLUMN IF NOT EXISTS mteCandidato INTEGER,
    ADD COLUMN IF NOT EXISTS mteNroMatrExterno INTEGER,
    ADD COLUMN IF NOT EXISTS mteNomeExtenso VARCHAR,
    ADD COLUMN IF NOT EXISTS mteNroFilial INTEGER,
    ADD COLUMN IF NOT EXISTS mteUltSituacao VARCHAR(2);

CREATE TABLE IF NOT EXISTS PESSOA_PESS (pesCodPessoa INTEGER, PRIMARY KEY (pesCodPessoa));
ALTER TABLE PESSOA_PESS ADD COLUMN IF NOT EXISTS pesNomeExtenso VARCHAR,
    ADD COLUMN IF NOT EXISTS pesMatrExterna INTEGER,
    ADD COLUMN IF NOT EXISTS pesTipoPessoa VARCHAR;

CREATE TABLE IF NOT EXISTS PESSOA_FISICA (pfiCodPessoa INTEGER, PRIMARY KEY (pfiCodPessoa));
ALTER TABLE PESSOA_FISICA ADD COLUMN IF NOT EXISTS pfiNomeMae VARCHAR,
    ADD COLUMN IF NOT EXISTS pfiNomePai VARCHAR,
    ADD COLUMN IF NOT EXISTS pfiDataNascim DATE,
    ADD COLUMN IF NOT EXISTS pfiLocalNascim VARCHAR,
    ADD COLUMN IF NOT EXISTS pfiEstadoNascim VARCHAR;

CREATE TABLE IF NOT EXISTS PESSOA_FUNC (pfuCodPessoa INTEGER PRIMARY KEY, pfuCodLotacao VARCHAR(20), pfuDtInicioContrato DATE,
    pfuDtTerminoContrato DATE, pfuTipoContrato VARCHAR(2), pfuTipoSalario VARCHAR(2));
ALTER TABLE PESSOA_FUNC ADD COLUMN IF NOT EXISTS pfuDtInicioContrato DATE,
    ADD COLUMN IF NOT EXISTS pfuCodLotacao VARCHAR;

CREATE TABLE IF NOT EXISTS PESSOA_FIS_FUNC (pffCodPessoa INTEGER, PRIMARY KEY (pffCodPessoa));
ALTER TABLE PESSOA_FIS_FUNC ADD COLUMN IF NOT EXISTS pffCodCargo VARCHAR;

CREATE TABLE IF NOT EXISTS LOTACAO (lotCodEmpresa VARCHAR(10), lotCodlotacao VARCHAR(20), lotDenominacao VARCHAR(60),
    lotHabilitado INTEGER, lotCodResponsavel VARCHAR(20), lotNodoPai VARCHAR(20), PRIMARY KEY (lotCodEmpresa, lotCodlotacao));
ALTER TABLE LOTACAO ADD COLUMN IF NOT EXISTS lotDenominacao VARCHAR;

CREATE TABLE IF NOT EXISTS CES_CARGO (CodEmpresa VARCHAR(10), CodCargo VARCHAR(20), Denominacao VARCHAR(60), CodCBO VARCHAR(10),
    ElegivelFuncConf INTEGER, PRIMARY KEY (CodEmpresa, CodCargo));
ALTER TABLE CES_CARGO ADD COLUMN IF NOT EXISTS Denominacao VARCHAR;

CREATE TABLE IF NOT EXISTS SITUACAO_PESSOA (sitCodPessoa INTEGER, sitDataInicio DATE);
ALTER TABLE SITUACAO_PESSOA ADD COLUMN IF NOT EXISTS sitCodSituacao VARCHAR,
    ADD COLUMN IF NOT EXISTS sitDataFim DATE;

CREATE TABLE IF NOT EXISTS SITUACAO (cadCodDetAssunto VARCHAR);
ALTER TABLE SITUACAO ADD COLUMN IF NOT EXISTS cadDenominacao VARCHAR;


-- The audit trail that CRAudit80 writes (every job of 011 records its use), and the e-mail notice control
-- that EXC_Exclusao posts to when module option 9/18 names the user to be told of deletions.
CREATE TABLE IF NOT EXISTS SIS_TRILHA_AUDITORIA (
    DataHora TIMESTAMP,
    CodUsuario VARCHAR(20),
    CodEmpresa VARCHAR(10),
    NroModulo INTEGER,
    NroEstacao INTEGER,
    Estacao VARCHAR(60),
    Descricao VARCHAR(255)
);

CREATE TABLE IF NOT EXISTS EML_CONTROLE_AVISO (
    ecaTipoAviso INTEGER,
    ecaDataAviso DATE,
    ecaHoraAviso VARCHAR(8),
    ecaCodUsuario VARCHAR(20),
    ecaCodIsolam INTEGER,
    ecaCodPessoa INTEGER,
    ecaCodUsuarioNovo VARCHAR(20),
    ecaTextoMens VARCHAR(255),
    ecaSituacao INTEGER                     -- 0: open (not yet sent)
);

INSERT INTO SIS_OPCAO_MODULO (NroModulo, NroOpcao, Conteudo) VALUES (9, 18, 'SUPERVISOR');

-- The resources (menu items) a profile may use in a module, with their privilege string (execute, include,
-- delete, print), which CRSegMgr80.RecursoSistema reads for the user's profiles (009 and 006 read it too).
-- A resource without a row keeps the user's level; a user without any row of the module gets its menus
-- closed (011, 009, 006), so the supervisor's profile has one row of module 21 (011) that grants all, and the
-- operator's one row of modules 19 (009) and 20 (006) at its level's privilege.
CREATE TABLE IF NOT EXISTS SIS_PERFIL_RECURSO (
    CodPerfil VARCHAR(20),
    NroModulo INTEGER,
    ItemID VARCHAR(20),
    Privilegio VARCHAR(10),
    PRIMARY KEY (CodPerfil, NroModulo, ItemID)
);

INSERT INTO SIS_PERFIL_RECURSO (CodPerfil, NroModulo, ItemID, Privilegio) VALUES ('SUPERVISOR', 21, 'DICIONARIO', '1111'),
    ('OPERADOR', 19, 'CADASTRO', '1000'), ('OPERADOR', 20, 'CADASTRO', '1000');
