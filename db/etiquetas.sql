-- Tables of 003_Etiquetas80's label jobs (loaded by db/start.sh after schema.sql, before seed.sql) and
-- their seed rows: company 01's lotações, positions, four employees in its two branches (one dismissed)
-- with salary changes and holidays; a second company 02 (one branch, reached by the SUPERVISOR's
-- profile) for the company picker; bank groups and groups for the Modelo 6182 pick lists.
-- Tables other parts also read are made only when missing.

CREATE TABLE IF NOT EXISTS LOTACAO (
    lotCodEmpresa VARCHAR(10),
    lotCodlotacao VARCHAR(20),
    lotDenominacao VARCHAR(60),
    lotHabilitado INTEGER,                  -- 0: in use
    lotCodResponsavel VARCHAR(20),
    lotNodoPai VARCHAR(20),
    PRIMARY KEY (lotCodEmpresa, lotCodlotacao)
);

CREATE TABLE IF NOT EXISTS CES_CARGO (
    CodEmpresa VARCHAR(10),
    CodCargo VARCHAR(20),
    Denominacao VARCHAR(60),
    CodCBO VARCHAR(10),
    ElegivelFuncConf INTEGER,
    PRIMARY KEY (CodEmpresa, CodCargo)
);

CREATE TABLE IF NOT EXISTS MATRICULA_EXTERNA (
    mteCodPessoa INTEGER PRIMARY KEY,
    mteCodEmpresa VARCHAR(10),
    mteNroFilial INTEGER,
    mteNroFilialChave INTEGER,
    mteNroMatrExterno INTEGER,
    mteNomeExtenso VARCHAR(100),
    mteUltSituacao VARCHAR(2),              -- '3': dismissed
    mteCandidato INTEGER,                   -- 0: employee, not a candidate
    mteCodAgrupMatr VARCHAR(10),
    mteReserva VARCHAR(60)
);

CREATE TABLE IF NOT EXISTS PESSOA_FUNC (
    pfuCodPessoa INTEGER PRIMARY KEY,
    pfuCodLotacao VARCHAR(20),
    pfuDtInicioContrato DATE,
    pfuDtTerminoContrato DATE,
    pfuTipoContrato VARCHAR(2),
    pfuTipoSalario VARCHAR(2)
);

CREATE TABLE IF NOT EXISTS RGL_HISTORICO_SALARIAL (
    CodPessoa INTEGER,
    DataAlteracao DATE,
    CodMotivo VARCHAR(10),
    CodEmpresa VARCHAR(10),
    NroFilial INTEGER,
    CodEmpresaCargo VARCHAR(10),
    CodCargo VARCHAR(20),
    Denominacao VARCHAR(60),
    ValorSalario NUMERIC(15,2),
    TipoDocumento VARCHAR(10),
    NroDocumento VARCHAR(20),
    DataDocumento DATE,
    ObservacaoDocumento VARCHAR(255),
    PRIMARY KEY (CodPessoa, DataAlteracao, CodMotivo)
);

CREATE TABLE IF NOT EXISTS HIST_FERIAS_GOZO (
    hfgCodPessoa INTEGER,
    hfgInicUsofruicao DATE,
    hfgFimUsofruicao DATE,
    hfgDataRetorno DATE,
    PRIMARY KEY (hfgCodPessoa, hfgInicUsofruicao)
);

CREATE TABLE IF NOT EXISTS BANCO_AGRUPAMENTO (
    bcaCodAgrup INTEGER PRIMARY KEY,
    bcaDenominacao VARCHAR(60),
    bcaAgenciaEmp VARCHAR(10),
    bcaDigAgenEmp VARCHAR(2),
    bcaContaEmp VARCHAR(20),
    bcaDigContaEmp VARCHAR(2),
    bcaNroRazaoContaEmp VARCHAR(10),
    bcaIdentEmp VARCHAR(20),
    bcaNroContrato VARCHAR(20),
    bcaFilialCentralizada INTEGER,
    bcaSequencial VARCHAR(10),
    bcaReserva VARCHAR(60)
);

CREATE TABLE IF NOT EXISTS BANCO_GRUPO (
    bcgCodAgrup INTEGER,
    bcgCodBancoAgencia VARCHAR(20),
    PRIMARY KEY (bcgCodAgrup, bcgCodBancoAgencia)
);

CREATE TABLE IF NOT EXISTS GRUPO (
    grpCodEmpresa VARCHAR(10),
    grpCodGrupo VARCHAR(10),
    grpDenominacao VARCHAR(60),
    PRIMARY KEY (grpCodEmpresa, grpCodGrupo)
);

-- The company / branch / lotação pairs a station may reach (rebuilt by the program at its start).
CREATE TABLE IF NOT EXISTS SIS_RESTRICAO_EFL_USR (
    CodEmpresaLocal VARCHAR(10),
    NroEstacaoLocal INTEGER,
    CodEmpresa VARCHAR(10),
    NroFilial INTEGER,
    CodLotacao VARCHAR(20)
);

-- A second company, reached by the SUPERVISOR's profile only.
INSERT INTO EMPRESA (empCodEmpresa, empRazaoSocial, empNomeFantasia, empCodEmpresaMae, empTipoEmpresa,
                     empNroLicenca, empNroEstacoes) VALUES
    ('02', 'Comercio Exemplo S.A.', 'Comercio Exemplo', '02', '1', 0, 5);
INSERT INTO FILIAL (filCodEmpresa, filNroFilial, filNomeFilial, filCGCCompleto, filEndCidade, filEndEstado, filHabilitado)
    VALUES ('02', 1, 'Loja Centro', '44555666000199', 'Curitiba', 'PR', 0);
INSERT INTO EMPRESA_DESCRITOR (dcrCodEmpresa, dcrCodEmpBenef, dcrCodEmpCargo, dcrCodEmpCCusto, dcrCodEmpEquip,
                               dcrCodEmpExMed, dcrCodEmpHorar, dcrCodEmpLotac, dcrCodEmpPrest, dcrCodEmpRubrica,
                               dcrCodEmpTpFolha) VALUES
    ('02', '02', '02', '02', '02', '02', '02', '02', '02', '02', '02');
INSERT INTO SIS_PERFIL_EMPRESA (CodPerfil, CodEmpresa) VALUES ('SUPERVISOR', '02');
INSERT INTO SIS_PERFIL_FILIAL (CodPerfil, CodEmpresa, NroFilial) VALUES ('SUPERVISOR', '02', 1);
INSERT INTO SIS_USUARIO_EMPRESA (CodUsuario, CodEmpresa) VALUES ('SUPERVISOR', '02');

INSERT INTO LOTACAO (lotCodEmpresa, lotCodlotacao, lotDenominacao, lotHabilitado) VALUES
    ('01', 'ADM', 'Administracao', 0),
    ('01', 'PRD', 'Producao', 0),
    ('01', 'ANT', 'Setor desativado', 1),
    ('02', 'VEN', 'Vendas', 0) ON CONFLICT DO NOTHING;

INSERT INTO CES_CARGO (CodEmpresa, CodCargo, Denominacao, CodCBO) VALUES
    ('01', '001', 'Analista de pessoal', '252105'),
    ('01', '002', 'Operador de maquinas', '784205'),
    ('02', '001', 'Vendedor', '521110');

-- Branch 1: Ana (active), Bruno (dismissed); branch 2: Carla, Diego (active).
INSERT INTO MATRICULA_EXTERNA (mteCodPessoa, mteCodEmpresa, mteNroFilial, mteNroFilialChave, mteNroMatrExterno,
                               mteNomeExtenso, mteUltSituacao, mteCandidato) VALUES
    (1001, '01', 1, 1, 101, 'Ana Souza', '1', 0),
    (1002, '01', 1, 1, 102, 'Bruno Lima', '3', 0),
    (1003, '01', 2, 2, 201, 'Carla Dias', '1', 0),
    (1004, '01', 2, 2, 202, 'Diego Reis', '1', 0),
    (2001, '02', 1, 1, 301, 'Elisa Prado', '1', 0)
ON CONFLICT DO NOTHING;

INSERT INTO PESSOA_FUNC (pfuCodPessoa, pfuCodLotacao, pfuDtInicioContrato, pfuDtTerminoContrato, pfuTipoContrato) VALUES
    (1001, 'ADM', '2020-02-03', NULL, '1'),
    (1002, 'PRD', '2021-05-10', '2026-04-30', '1'),
    (1003, 'ADM', '2026-03-02', NULL, '1'),
    (1004, 'PRD', '2023-08-14', NULL, '1'),
    (2001, 'VEN', '2024-01-08', NULL, '1');

INSERT INTO RGL_HISTORICO_SALARIAL (CodPessoa, DataAlteracao, CodMotivo, CodEmpresa, NroFilial, CodEmpresaCargo,
                                    CodCargo, ValorSalario) VALUES
    (1001, '2026-03-01', '01', '01', 1, '01', '001', 4800.00),
    (1002, '2026-01-01', '01', '01', 1, '01', '002', 2900.00),
    (1003, '2026-05-01', '02', '01', 2, '01', '001', 4200.00),
    (1004, '2025-11-01', '01', '01', 2, '01', '002', 3100.00);

INSERT INTO HIST_FERIAS_GOZO (hfgCodPessoa, hfgInicUsofruicao, hfgFimUsofruicao, hfgDataRetorno) VALUES
    (1001, '2026-07-06', '2026-07-25', '2026-07-27'),
    (1003, '2026-01-12', '2026-01-31', '2026-02-02'),
    (1004, '2026-08-03', '2026-08-22', '2026-08-24');

INSERT INTO BANCO_AGRUPAMENTO (bcaCodAgrup, bcaDenominacao, bcaAgenciaEmp, bcaDigAgenEmp, bcaContaEmp, bcaDigContaEmp,
                               bcaNroContrato) VALUES
    (1, 'Bancos da folha', '1234', '5', '998877', '1', 'CT-01');
INSERT INTO BANCO_GRUPO (bcgCodAgrup, bcgCodBancoAgencia) VALUES (1, '001'), (1, '237');
INSERT INTO GRUPO (grpCodEmpresa, grpCodGrupo, grpDenominacao) VALUES
    ('01', '10', 'Proventos'),
    ('01', '20', 'Descontos');

-- Company parameter 39: the business activity printed on the CTPS labels.
INSERT INTO PARAMETRO_EMPRESA (parEmpCodEmpresa, parEmpNroSequencial, parEmpConteudoParam) VALUES
    ('01', 39, 'Industria metalurgica');
