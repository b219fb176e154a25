-- 006_QuabeRix (batch indicator processing): the tables its four indicators read and write, and seed
-- rows. Loaded by db/start.sh after schema.sql and before seed.sql. The seed is a company of its own
-- (06), so that the other parts' lists of company 01 stay as their seed makes them.
-- People, contracts, payroll and leave tables are shared with other parts: they are made only when
-- missing, and the columns 006 reads are added when missing, so another part's file may make them too.
-- Dates of the seed are relative to the day the database is loaded (the charts cover the last twelve
-- months, the current one included); payroll months (…DataCompet) are yyyymm numbers.

SET client_min_messages = warning;  -- the tables other parts made already are no news

-- ---------------------------------------------------------------------------------------------
-- People, contracts, structure (read)
-- ---------------------------------------------------------------------------------------------
CREATE TABLE IF NOT EXISTS TIPO_PESSOA (tppCodTipoPessoa VARCHAR(2) PRIMARY KEY);
ALTER TABLE TIPO_PESSOA ADD COLUMN IF NOT EXISTS tppDenominacao VARCHAR(60);

CREATE TABLE IF NOT EXISTS PESSOA_PESS (pesCodPessoa INTEGER PRIMARY KEY);
ALTER TABLE PESSOA_PESS ADD COLUMN IF NOT EXISTS pesTipoPessoa VARCHAR(2),
    ADD COLUMN IF NOT EXISTS pesNomeExtenso VARCHAR(100), ADD COLUMN IF NOT EXISTS pesNroFilial INTEGER,
    ADD COLUMN IF NOT EXISTS pesMatrExterna INTEGER;

CREATE TABLE IF NOT EXISTS PESSOA_FISICA (pfiCodPessoa INTEGER PRIMARY KEY);
ALTER TABLE PESSOA_FISICA ADD COLUMN IF NOT EXISTS pfiPISNumeroDigito VARCHAR(14);

CREATE TABLE IF NOT EXISTS PESSOA_FUNC (pfuCodPessoa INTEGER PRIMARY KEY);
ALTER TABLE PESSOA_FUNC ADD COLUMN IF NOT EXISTS pfuCodPessoaSuperv INTEGER,
    ADD COLUMN IF NOT EXISTS pfuCodLotacao VARCHAR(20), ADD COLUMN IF NOT EXISTS pfuDtInicioContrato DATE;

CREATE TABLE IF NOT EXISTS PESSOA_FIS_FUNC (pffCodPessoa INTEGER PRIMARY KEY);
ALTER TABLE PESSOA_FIS_FUNC ADD COLUMN IF NOT EXISTS pffCodCargo VARCHAR(20),
    ADD COLUMN IF NOT EXISTS pffDtRescisao DATE, ADD COLUMN IF NOT EXISTS pffCAGEDCausaResc VARCHAR(2),
    ADD COLUMN IF NOT EXISTS pffCAGEDTpAdmissao VARCHAR(2);

CREATE TABLE IF NOT EXISTS MATRICULA_EXTERNA (mteCodPessoa INTEGER PRIMARY KEY);
ALTER TABLE MATRICULA_EXTERNA ADD COLUMN IF NOT EXISTS mteCodEmpresa VARCHAR(10),
    ADD COLUMN IF NOT EXISTS mteNroFilial INTEGER, ADD COLUMN IF NOT EXISTS mteNroMatrExterno INTEGER,
    ADD COLUMN IF NOT EXISTS mteCodAgrupMatr VARCHAR(10), ADD COLUMN IF NOT EXISTS mteNomeExtenso VARCHAR(100),
    ADD COLUMN IF NOT EXISTS mteUltSituacao VARCHAR(2), ADD COLUMN IF NOT EXISTS mteCandidato INTEGER;

CREATE TABLE IF NOT EXISTS LOTACAO (lotCodEmpresa VARCHAR(10), lotCodLotacao VARCHAR(20),
    PRIMARY KEY (lotCodEmpresa, lotCodLotacao));
ALTER TABLE LOTACAO ADD COLUMN IF NOT EXISTS lotDenominacao VARCHAR(60),
    ADD COLUMN IF NOT EXISTS lotHabilitado INTEGER;

CREATE TABLE IF NOT EXISTS CES_CARGO (CodEmpresa VARCHAR(10), CodCargo VARCHAR(20),
    PRIMARY KEY (CodEmpresa, CodCargo));
ALTER TABLE CES_CARGO ADD COLUMN IF NOT EXISTS Denominacao VARCHAR(60);

-- Managers' structure: each level takes 12 characters of eccEstrutNavegacao (the person code with
-- zeros in front), so a manager's subordinates are the rows whose path starts with the manager's.
-- eccCodGPS = 1 marks a manager (the rows the batch loads as managers).
CREATE TABLE ESTRUTURA_CHEFIAS (
    eccCodPessoa INTEGER PRIMARY KEY,
    eccCodEmpresa VARCHAR(10),
    eccNroFilial INTEGER,
    eccCodLotacao VARCHAR(20),
    eccCodCargo VARCHAR(20),
    eccCodEmpCargo VARCHAR(10),
    eccCodEmpLotac VARCHAR(10),
    eccCodGPS INTEGER,
    eccNivelChefia INTEGER,
    eccEstrutEspecifica VARCHAR(240),
    eccEstrutNavegacao VARCHAR(240)
);

-- Time-attendance parameters of a company ('000' = all), read when a company is selected; none set
-- here, so the program's defaults apply.
CREATE TABLE CPA_PARAMETRO (
    CodEmpresa VARCHAR(10),
    Codigo INTEGER,
    Descricao VARCHAR(100),
    Valor VARCHAR(255),
    PRIMARY KEY (CodEmpresa, Codigo)
);

-- ---------------------------------------------------------------------------------------------
-- Movements, leaves, payroll (read)
-- ---------------------------------------------------------------------------------------------
CREATE TABLE IF NOT EXISTS HIST_MOVIMENTACAO (hmvCodPessoa INTEGER, hmvCodEmpresa VARCHAR(10),
    hmvNroFilial INTEGER, hmvDataMovimentacao DATE);
ALTER TABLE HIST_MOVIMENTACAO ADD COLUMN IF NOT EXISTS hmvTipoMovimentacao VARCHAR(2),
    ADD COLUMN IF NOT EXISTS hmvNroMatrExterno INTEGER;

CREATE TABLE IF NOT EXISTS TIPO_AFASTAMENTO (tafTipoAfastamento VARCHAR(2) PRIMARY KEY);
ALTER TABLE TIPO_AFASTAMENTO ADD COLUMN IF NOT EXISTS tafDenominacao VARCHAR(60),
    ADD COLUMN IF NOT EXISTS tafReserva VARCHAR(60), ADD COLUMN IF NOT EXISTS tafAfetaFerias INTEGER,
    ADD COLUMN IF NOT EXISTS tafAfetaRais INTEGER, ADD COLUMN IF NOT EXISTS tafCodCAGED VARCHAR(4),
    ADD COLUMN IF NOT EXISTS tafCodFGTS VARCHAR(4), ADD COLUMN IF NOT EXISTS tafCodRAIS VARCHAR(4),
    ADD COLUMN IF NOT EXISTS tafRetCodCAGED VARCHAR(4), ADD COLUMN IF NOT EXISTS tafRetCodFGTS VARCHAR(4),
    ADD COLUMN IF NOT EXISTS tafRetCodRAIS VARCHAR(4), ADD COLUMN IF NOT EXISTS tafESCodESocial VARCHAR(4),
    ADD COLUMN IF NOT EXISTS tafESContemplaCAT INTEGER, ADD COLUMN IF NOT EXISTS tafESIntegraESocial INTEGER;

CREATE TABLE IF NOT EXISTS HIST_AFASTAMENTO (hafCodPessoa INTEGER, hafDataInicioAfast DATE);
ALTER TABLE HIST_AFASTAMENTO ADD COLUMN IF NOT EXISTS hafCodEmpresa VARCHAR(10),
    ADD COLUMN IF NOT EXISTS hafNroFilial INTEGER, ADD COLUMN IF NOT EXISTS hafTipoAfastamento VARCHAR(2),
    ADD COLUMN IF NOT EXISTS hafDataRetorno DATE;

-- Payroll sheets: one header per person, month, payroll type, secondary type, start of validity and
-- characteristic; its lines (pay codes) in the detail.
CREATE TABLE IF NOT EXISTS FICHAFINANC_HEADER (fihCodEmpresa VARCHAR(10), fihCodPessoa INTEGER,
    fihDataCompet INTEGER);
ALTER TABLE FICHAFINANC_HEADER ADD COLUMN IF NOT EXISTS fihTipoFolha VARCHAR(4),
    ADD COLUMN IF NOT EXISTS fihTipoFolhaSecund VARCHAR(4), ADD COLUMN IF NOT EXISTS fihDtInicVigencia DATE,
    ADD COLUMN IF NOT EXISTS fihDtFimVigencia DATE, ADD COLUMN IF NOT EXISTS fihCaracFolha INTEGER,
    ADD COLUMN IF NOT EXISTS fihNroFilial INTEGER, ADD COLUMN IF NOT EXISTS fihCodLotacao VARCHAR(20);

CREATE TABLE IF NOT EXISTS FICHAFINANC_DETALHE (finCodPessoa INTEGER, finDataCompet INTEGER,
    finCodigoRubrica INTEGER);
ALTER TABLE FICHAFINANC_DETALHE ADD COLUMN IF NOT EXISTS finTipoFolha VARCHAR(4),
    ADD COLUMN IF NOT EXISTS finTipoFolhaSecund VARCHAR(4), ADD COLUMN IF NOT EXISTS finDtInicVigencia DATE,
    ADD COLUMN IF NOT EXISTS finDtFimVigencia DATE, ADD COLUMN IF NOT EXISTS finCaracFolha INTEGER,
    ADD COLUMN IF NOT EXISTS finValorReferencia NUMERIC(15,2), ADD COLUMN IF NOT EXISTS finValorMonetario NUMERIC(15,2);

-- Groups of pay codes: gsgCodGrupamento 'R' sums the reference (hours, days), 'TC' counts people,
-- others sum the amounts; each line is multiplied by grrFatorMultipl.
CREATE TABLE IF NOT EXISTS GRUPAMENTO (gsgCodEmpresa VARCHAR(10), gsgCodGrupo INTEGER, gsgCodSubGrupo INTEGER);
ALTER TABLE GRUPAMENTO ADD COLUMN IF NOT EXISTS gsgCodGrupamento VARCHAR(4),
    ADD COLUMN IF NOT EXISTS gsgDenomGrupamento VARCHAR(60), ADD COLUMN IF NOT EXISTS gsgReserva VARCHAR(60);

CREATE TABLE IF NOT EXISTS GRUPAMENTO_RUBRICA (grrCodEmpresa VARCHAR(10), grrCodGrupo INTEGER,
    grrCodSubGrupo INTEGER, grrCodigoRubrica INTEGER);
ALTER TABLE GRUPAMENTO_RUBRICA ADD COLUMN IF NOT EXISTS grrFatorMultipl NUMERIC(15,4),
    ADD COLUMN IF NOT EXISTS grrFatorDivisao NUMERIC(15,4);

-- ---------------------------------------------------------------------------------------------
-- Chart tables (written): the batch fills the _TMP table of a manager's station (NroEstacao =
-- manager's person code + 1000000) and copies it with INSERT ... SELECT *, so each chart table has
-- the columns of its _TMP table in the same order.
-- ---------------------------------------------------------------------------------------------
CREATE TABLE RGL_GRAF_MOV_TRAB_TMP (
    CodEmpresa VARCHAR(10),
    CodPessoa INTEGER,
    NroFilial INTEGER,
    NomeColab VARCHAR(100),
    CodLotacao VARCHAR(20),
    NroEstacao INTEGER
);
CREATE TABLE RGL_GRAF_MOV_TRAB (LIKE RGL_GRAF_MOV_TRAB_TMP);

CREATE TABLE RGL_GRAF_MOV_OCORR_TMP (
    FaseProc INTEGER,
    CodEmpresa VARCHAR(10),
    NroFilial INTEGER,
    CodTipoPessoa VARCHAR(2),
    NroMatrExterno INTEGER,
    NroSeql INTEGER,
    CodPessoa INTEGER,
    NroFilialAtu INTEGER,
    Ocorrencia VARCHAR(255),
    NroEstacao INTEGER
);
CREATE TABLE RGL_GRAF_MOV_OCORR (LIKE RGL_GRAF_MOV_OCORR_TMP);

-- TipoQuebraRelatorio 1 = general, 2 = branch, 3 = branch and lotação; CodQuebra/DenomQuebra the
-- line of the chart (movement: 1 Ativos, 2 Admitidos, 3 Demitidos, 4 Transf./Entrada, 5 Transf./Saída).
CREATE TABLE RGL_GRAF_MOVIMENTO_TMP (
    NroEstacao INTEGER,
    CodEmpresa VARCHAR(10),
    CodRelatorio VARCHAR(10),
    TipoRelatorio INTEGER,
    TipoQuebraRelatorio INTEGER,
    TipoQuebraLotacao INTEGER,
    NroFilial INTEGER,
    CodLotacao VARCHAR(20),
    CodGPS INTEGER,
    CodArea VARCHAR(20),
    CodPessoa INTEGER,
    Competencia INTEGER,
    CodQuebra INTEGER,
    DenomQuebra VARCHAR(60),
    ValorInteiro INTEGER,
    ValorFinanc NUMERIC(15,2)
);
CREATE TABLE RGL_GRAF_MOVIMENTO (LIKE RGL_GRAF_MOVIMENTO_TMP);

CREATE TABLE RGL_GRAF_AFASTAMENTO_TMP (
    NroEstacao INTEGER,
    CodEmpresa VARCHAR(10),
    CodRelatorio VARCHAR(10),
    TipoRelatorio INTEGER,
    TipoQuebraRelatorio INTEGER,
    TipoQuebraLotacao INTEGER,
    NroFilial INTEGER,
    CodLotacao VARCHAR(20),
    CodGPS INTEGER,
    CodArea VARCHAR(20),
    CodPessoa INTEGER,
    Competencia INTEGER,
    TipoAfastamento VARCHAR(2),
    DenominacaoAfastamento VARCHAR(60),
    Valor INTEGER
);
CREATE TABLE RGL_GRAF_AFASTAMENTO (LIKE RGL_GRAF_AFASTAMENTO_TMP);

-- CodRelatorio 'GRFABS' absenteeism, 'GRFFIN' payroll.
CREATE TABLE GRAF_FINANCEIRO_TMP (
    NroEstacao INTEGER,
    CodEmpresa VARCHAR(10),
    CodRelatorio VARCHAR(10),
    TipoRelatorio INTEGER,
    TipoQuebraRelatorio INTEGER,
    TipoQuebraLotacao INTEGER,
    NroFilial INTEGER,
    CodLotacao VARCHAR(20),
    CodGPS INTEGER,
    CodArea VARCHAR(20),
    CodPessoa INTEGER,
    Competencia INTEGER,
    CodQuebra INTEGER,
    DenomQuebra VARCHAR(60),
    ValorInteiro INTEGER,
    ValorFinanc NUMERIC(15,2)
);
CREATE TABLE GRAF_FINANCEIRO (LIKE GRAF_FINANCEIRO_TMP);

-- ---------------------------------------------------------------------------------------------
-- Seed: company 06 (no user is given it: the batch goes through every company); manager 6001 (Ana,
-- branch 1) over manager 6002 (Bruno, branch 2) and employee 6013; Bruno over employees 6011 and 6012.
-- Person type '01' (employee).
-- ---------------------------------------------------------------------------------------------
INSERT INTO EMPRESA (empCodEmpresa, empRazaoSocial, empNomeFantasia, empCodEmpresaMae, empTipoEmpresa, empNroLicenca,
                     empNroEstacoes) VALUES
    ('06', 'Indicadores Modelo Ltda', 'Indicadores Modelo', '06', '1', 0, 5);

INSERT INTO FILIAL (filCodEmpresa, filNroFilial, filNomeFilial, filCGCCompleto, filEndCidade, filEndEstado, filHabilitado) VALUES
    ('06', 1, 'Matriz', '44555666000106', 'Curitiba', 'PR', 0),
    ('06', 2, 'Filial Norte', '44555666000297', 'Curitiba', 'PR', 0);

INSERT INTO EMPRESA_DESCRITOR (dcrCodEmpresa, dcrCodEmpBenef, dcrCodEmpCargo, dcrCodEmpCCusto, dcrCodEmpEquip,
                               dcrCodEmpExMed, dcrCodEmpHorar, dcrCodEmpLotac, dcrCodEmpPrest, dcrCodEmpRubrica,
                               dcrCodEmpTpFolha) VALUES
    ('06', '06', '06', '06', '06', '06', '06', '06', '06', '06', '06');

-- Global parameters of the batch: 102/103 person types of the movement / leave charts, 104 leave
-- types (codes or from:to ranges), 106/107 payroll group and its subgroups, 108 secondary payroll
-- types, 109/110/111 absenteeism group and its two subgroups.
INSERT INTO PARAMETRO_GLOBAL (parGloNroSequencial, parGloConteudoParam) VALUES
    (102, '01'), (103, '01'), (104, '10:20'), (106, '1'), (107, '1,2'), (108, '00'),
    (109, '2'), (110, '1'), (111, '2');

INSERT INTO TIPO_PESSOA (tppCodTipoPessoa, tppDenominacao) VALUES ('01', 'Empregado')
    ON CONFLICT DO NOTHING;

INSERT INTO LOTACAO (lotCodEmpresa, lotCodLotacao, lotDenominacao, lotHabilitado) VALUES
    ('06', 'ADM', 'Administração', 0), ('06', 'PRD', 'Produção', 0) ON CONFLICT DO NOTHING;

INSERT INTO CES_CARGO (CodEmpresa, CodCargo, Denominacao) VALUES
    ('06', 'GER', 'Gerente'), ('06', 'ANL', 'Analista') ON CONFLICT DO NOTHING;

INSERT INTO PESSOA_PESS (pesCodPessoa, pesTipoPessoa, pesNomeExtenso, pesNroFilial, pesMatrExterna) VALUES
    (6001, '01', 'Ana Gestora', 1, 601),
    (6002, '01', 'Bruno Gestor', 2, 602),
    (6011, '01', 'Carla Souza', 2, 611),
    (6012, '01', 'Davi Lima', 2, 612),
    (6013, '01', 'Elisa Rocha', 1, 613);

INSERT INTO PESSOA_FISICA (pfiCodPessoa, pfiPISNumeroDigito) VALUES
    (6001, '10000000001'), (6002, '10000000002'), (6011, '10000000011'), (6012, '10000000012'),
    (6013, '10000000013');

-- 6011 admitted four months ago (first job, CAGED 10); 6012 dismissed two months ago without cause
-- (CAGED 31); the others hired long ago.
INSERT INTO PESSOA_FUNC (pfuCodPessoa, pfuCodPessoaSuperv, pfuCodLotacao, pfuDtInicioContrato) VALUES
    (6001, 0, 'ADM', DATE '2015-03-02'),
    (6002, 6001, 'PRD', DATE '2018-07-01'),
    (6011, 6002, 'PRD', (date_trunc('month', CURRENT_DATE) - INTERVAL '4 months' + INTERVAL '9 days')::date),
    (6012, 6002, 'PRD', DATE '2020-01-06'),
    (6013, 6001, 'ADM', DATE '2019-05-13');

INSERT INTO PESSOA_FIS_FUNC (pffCodPessoa, pffCodCargo, pffDtRescisao, pffCAGEDCausaResc, pffCAGEDTpAdmissao) VALUES
    (6001, 'GER', NULL, NULL, '10'),
    (6002, 'GER', NULL, NULL, '10'),
    (6011, 'ANL', NULL, NULL, '10'),
    (6012, 'ANL', (date_trunc('month', CURRENT_DATE) - INTERVAL '2 months' + INTERVAL '19 days')::date, '31', '20'),
    (6013, 'ANL', NULL, NULL, '10');

INSERT INTO MATRICULA_EXTERNA (mteCodPessoa, mteCodEmpresa, mteNroFilial, mteNroMatrExterno, mteCodAgrupMatr,
                               mteNomeExtenso, mteUltSituacao, mteCandidato) VALUES
    (6001, '06', 1, 601, '01', 'Ana Gestora', '1', 0),
    (6002, '06', 2, 602, '01', 'Bruno Gestor', '1', 0),
    (6011, '06', 2, 611, '01', 'Carla Souza', '1', 0),
    (6012, '06', 2, 612, '01', 'Davi Lima', '1', 0),
    (6013, '06', 1, 613, '01', 'Elisa Rocha', '1', 0);

INSERT INTO ESTRUTURA_CHEFIAS (eccCodPessoa, eccCodEmpresa, eccNroFilial, eccCodLotacao, eccCodCargo, eccCodEmpCargo,
                               eccCodEmpLotac, eccCodGPS, eccNivelChefia, eccEstrutEspecifica, eccEstrutNavegacao) VALUES
    (6001, '06', 1, 'ADM', 'GER', '06', '06', 1, 1, 'Ana', '000000006001'),
    (6002, '06', 2, 'PRD', 'GER', '06', '06', 1, 2, 'Ana/Bruno', '000000006001000000006002'),
    (6011, '06', 2, 'PRD', 'ANL', '06', '06', 0, 3, 'Ana/Bruno/Carla', '000000006001000000006002000000006011'),
    (6012, '06', 2, 'PRD', 'ANL', '06', '06', 0, 3, 'Ana/Bruno/Davi', '000000006001000000006002000000006012'),
    (6013, '06', 1, 'ADM', 'ANL', '06', '06', 0, 2, 'Ana/Elisa', '000000006001000000006013');

INSERT INTO HIST_MOVIMENTACAO (hmvCodPessoa, hmvCodEmpresa, hmvNroFilial, hmvDataMovimentacao, hmvTipoMovimentacao,
                               hmvNroMatrExterno) VALUES
    (6011, '06', 2, (date_trunc('month', CURRENT_DATE) - INTERVAL '4 months' + INTERVAL '9 days')::date, 'CE', 611),
    (6012, '06', 2, (date_trunc('month', CURRENT_DATE) - INTERVAL '2 months' + INTERVAL '19 days')::date, 'CS', 612);

-- Leave types: 10 sickness, 15 accident (both charted by parameter 104 = 10:20), 60 not charted.
INSERT INTO TIPO_AFASTAMENTO (tafTipoAfastamento, tafDenominacao) VALUES
    ('10', 'Doença'), ('15', 'Acidente de trabalho'), ('60', 'Licença sem vencimentos') ON CONFLICT DO NOTHING;

-- 6013: sickness from the 3rd to the 7th of three months ago (5 days); 6011: accident from the 25th of
-- last month, not returned yet.
INSERT INTO HIST_AFASTAMENTO (hafCodPessoa, hafCodEmpresa, hafNroFilial, hafTipoAfastamento, hafDataInicioAfast,
                              hafDataRetorno) VALUES
    (6013, '06', 1, '10', (date_trunc('month', CURRENT_DATE) - INTERVAL '3 months' + INTERVAL '2 days')::date,
                          (date_trunc('month', CURRENT_DATE) - INTERVAL '3 months' + INTERVAL '6 days')::date),
    (6011, '06', 2, '15', (date_trunc('month', CURRENT_DATE) - INTERVAL '1 month' + INTERVAL '24 days')::date, NULL);

-- Groups: 1 payroll (subgroup 1 salary, 2 overtime; amounts), 2 absenteeism (subgroup 1 hours absent,
-- 2 days absent; 'R'eferences); every pay code with factor 1.
INSERT INTO GRUPAMENTO (gsgCodEmpresa, gsgCodGrupo, gsgCodSubGrupo, gsgCodGrupamento, gsgDenomGrupamento) VALUES
    ('000', 1, 1, 'V', 'Salários'),
    ('000', 1, 2, 'V', 'Horas extras'),
    ('000', 2, 1, 'R', 'Horas de falta'),
    ('000', 2, 2, 'R', 'Dias de falta');

INSERT INTO GRUPAMENTO_RUBRICA (grrCodEmpresa, grrCodGrupo, grrCodSubGrupo, grrCodigoRubrica, grrFatorMultipl,
                                grrFatorDivisao) VALUES
    ('000', 1, 1, 1, 1, 1),
    ('000', 1, 2, 50, 1, 1),
    ('000', 2, 1, 400, 1, 1),
    ('000', 2, 2, 401, 1, 1);

-- Monthly payroll (type 1, secondary 00) of 6002, 6011, 6012 and 6013 over the last twelve months, while
-- employed: salary (pay code 1), overtime (50) in the even months back, absences of 6013 (400 hours,
-- 401 days) three months ago.
INSERT INTO FICHAFINANC_HEADER (fihCodEmpresa, fihCodPessoa, fihDataCompet, fihTipoFolha, fihTipoFolhaSecund,
                                fihDtInicVigencia, fihDtFimVigencia, fihCaracFolha, fihNroFilial, fihCodLotacao)
SELECT '06', p.cod, to_char(m.ini, 'YYYYMM')::int, '1', '00', m.ini::date,
       (m.ini + INTERVAL '1 month' - INTERVAL '1 day')::date, 1, p.fil, p.lot
  FROM (VALUES (6002, 2, 'PRD', 0), (6011, 2, 'PRD', 4), (6012, 2, 'PRD', 0), (6013, 1, 'ADM', 0)) AS p (cod, fil, lot, desde),
       LATERAL (SELECT date_trunc('month', CURRENT_DATE) - make_interval(months => n) AS ini
                  FROM generate_series(0, 11) AS n
                 WHERE (p.desde = 0 OR n <= p.desde)
                   AND NOT (p.cod = 6012 AND n < 2)) AS m;

INSERT INTO FICHAFINANC_DETALHE (finCodPessoa, finDataCompet, finCodigoRubrica, finTipoFolha, finTipoFolhaSecund,
                                 finDtInicVigencia, finDtFimVigencia, finCaracFolha, finValorReferencia,
                                 finValorMonetario)
SELECT fihCodPessoa, fihDataCompet, 1, fihTipoFolha, fihTipoFolhaSecund, fihDtInicVigencia, fihDtFimVigencia,
       fihCaracFolha, 30, CASE fihCodPessoa WHEN 6002 THEN 9000 WHEN 6013 THEN 4000 ELSE 3000 END
  FROM FICHAFINANC_HEADER WHERE fihCodPessoa BETWEEN 6001 AND 6099
UNION ALL
SELECT fihCodPessoa, fihDataCompet, 50, fihTipoFolha, fihTipoFolhaSecund, fihDtInicVigencia, fihDtFimVigencia,
       fihCaracFolha, 10, 500
  FROM FICHAFINANC_HEADER
 WHERE fihCodPessoa IN (6011, 6013)
   AND (EXTRACT(YEAR FROM age(date_trunc('month', CURRENT_DATE), fihDtInicVigencia)) * 12
        + EXTRACT(MONTH FROM age(date_trunc('month', CURRENT_DATE), fihDtInicVigencia)))::int % 2 = 0
UNION ALL
SELECT fihCodPessoa, fihDataCompet, r.rub, fihTipoFolha, fihTipoFolhaSecund, fihDtInicVigencia, fihDtFimVigencia,
       fihCaracFolha, r.ref, r.vlr
  FROM FICHAFINANC_HEADER, (VALUES (400, 40, 400), (401, 5, 650)) AS r (rub, ref, vlr)
 WHERE fihCodPessoa = 6013
   AND fihDataCompet = to_char(date_trunc('month', CURRENT_DATE) - INTERVAL '3 months', 'YYYYMM')::int;

-- ---------------------------------------------------------------------------------------------
-- Second seed company (07) for tests/QuabeRix.Tests/IndicadoresTests.vb: manager 7001 (Gil, branch 1,
-- lotação L71) over employees 7011 (Hugo, L71) and 7012 (Ivo, L72), both in branch 1. Codes of
-- lotações and posts of its own, so the joins of company 06 meet none of its rows.
-- Hugo: sickness (10) from the 3rd to the 6th of two months ago; Ivo: sickness from the 10th to the
-- 11th of last month. Hugo's payroll of two months ago: secondary type 00 (salary 1000, 8 hours
-- absent) and secondary type 01 (salary 300, 4 hours absent).
-- ---------------------------------------------------------------------------------------------
INSERT INTO EMPRESA (empCodEmpresa, empRazaoSocial, empNomeFantasia, empCodEmpresaMae, empTipoEmpresa, empNroLicenca,
                     empNroEstacoes) VALUES
    ('07', 'Chefias Modelo Ltda', 'Chefias Modelo', '07', '1', 0, 5);

INSERT INTO FILIAL (filCodEmpresa, filNroFilial, filNomeFilial, filCGCCompleto, filEndCidade, filEndEstado, filHabilitado) VALUES
    ('07', 1, 'Matriz', '55666777000107', 'Curitiba', 'PR', 0);

INSERT INTO EMPRESA_DESCRITOR (dcrCodEmpresa, dcrCodEmpBenef, dcrCodEmpCargo, dcrCodEmpCCusto, dcrCodEmpEquip,
                               dcrCodEmpExMed, dcrCodEmpHorar, dcrCodEmpLotac, dcrCodEmpPrest, dcrCodEmpRubrica,
                               dcrCodEmpTpFolha) VALUES
    ('07', '07', '07', '07', '07', '07', '07', '07', '07', '07', '07');

INSERT INTO LOTACAO (lotCodEmpresa, lotCodLotacao, lotDenominacao, lotHabilitado) VALUES
    ('07', 'L71', 'Setor Um', 0), ('07', 'L72', 'Setor Dois', 0) ON CONFLICT DO NOTHING;

INSERT INTO CES_CARGO (CodEmpresa, CodCargo, Denominacao) VALUES
    ('07', 'C71', 'Chefe'), ('07', 'C72', 'Auxiliar') ON CONFLICT DO NOTHING;

INSERT INTO PESSOA_PESS (pesCodPessoa, pesTipoPessoa, pesNomeExtenso, pesNroFilial, pesMatrExterna) VALUES
    (7001, '01', 'Gil Chefe', 1, 701),
    (7011, '01', 'Hugo Alves', 1, 711),
    (7012, '01', 'Ivo Dias', 1, 712);

INSERT INTO PESSOA_FISICA (pfiCodPessoa, pfiPISNumeroDigito) VALUES
    (7001, '10000000701'), (7011, '10000000711'), (7012, '10000000712');

INSERT INTO PESSOA_FUNC (pfuCodPessoa, pfuCodPessoaSuperv, pfuCodLotacao, pfuDtInicioContrato) VALUES
    (7001, 0, 'L71', DATE '2016-02-01'),
    (7011, 7001, 'L71', DATE '2019-04-01'),
    (7012, 7001, 'L72', DATE '2020-08-03');

INSERT INTO PESSOA_FIS_FUNC (pffCodPessoa, pffCodCargo, pffDtRescisao, pffCAGEDCausaResc, pffCAGEDTpAdmissao) VALUES
    (7001, 'C71', NULL, NULL, '10'),
    (7011, 'C72', NULL, NULL, '10'),
    (7012, 'C72', NULL, NULL, '10');

INSERT INTO MATRICULA_EXTERNA (mteCodPessoa, mteCodEmpresa, mteNroFilial, mteNroMatrExterno, mteCodAgrupMatr,
                               mteNomeExtenso, mteUltSituacao, mteCandidato) VALUES
    (7001, '07', 1, 701, '01', 'Gil Chefe', '1', 0),
    (7011, '07', 1, 711, '01', 'Hugo Alves', '1', 0),
    (7012, '07', 1, 712, '01', 'Ivo Dias', '1', 0);

INSERT INTO ESTRUTURA_CHEFIAS (eccCodPessoa, eccCodEmpresa, eccNroFilial, eccCodLotacao, eccCodCargo, eccCodEmpCargo,
                               eccCodEmpLotac, eccCodGPS, eccNivelChefia, eccEstrutEspecifica, eccEstrutNavegacao) VALUES
    (7001, '07', 1, 'L71', 'C71', '07', '07', 1, 1, 'Gil', '000000007001'),
    (7011, '07', 1, 'L71', 'C72', '07', '07', 0, 2, 'Gil/Hugo', '000000007001000000007011'),
    (7012, '07', 1, 'L72', 'C72', '07', '07', 0, 2, 'Gil/Ivo', '000000007001000000007012');

INSERT INTO HIST_AFASTAMENTO (hafCodPessoa, hafCodEmpresa, hafNroFilial, hafTipoAfastamento, hafDataInicioAfast,
                              hafDataRetorno) VALUES
    (7011, '07', 1, '10', (date_trunc('month', CURRENT_DATE) - INTERVAL '2 months' + INTERVAL '2 days')::date,
                          (date_trunc('month', CURRENT_DATE) - INTERVAL '2 months' + INTERVAL '5 days')::date),
    (7012, '07', 1, '10', (date_trunc('month', CURRENT_DATE) - INTERVAL '1 month' + INTERVAL '9 days')::date,
                          (date_trunc('month', CURRENT_DATE) - INTERVAL '1 month' + INTERVAL '10 days')::date);

INSERT INTO FICHAFINANC_HEADER (fihCodEmpresa, fihCodPessoa, fihDataCompet, fihTipoFolha, fihTipoFolhaSecund,
                                fihDtInicVigencia, fihDtFimVigencia, fihCaracFolha, fihNroFilial, fihCodLotacao)
SELECT '07', 7011, to_char(m.ini, 'YYYYMM')::int, '1', s.sec, m.ini::date,
       (m.ini + INTERVAL '1 month' - INTERVAL '1 day')::date, 1, 1, 'L71'
  FROM (SELECT date_trunc('month', CURRENT_DATE) - INTERVAL '2 months' AS ini) AS m, (VALUES ('00'), ('01')) AS s (sec);

INSERT INTO FICHAFINANC_DETALHE (finCodPessoa, finDataCompet, finCodigoRubrica, finTipoFolha, finTipoFolhaSecund,
                                 finDtInicVigencia, finDtFimVigencia, finCaracFolha, finValorReferencia,
                                 finValorMonetario)
SELECT fihCodPessoa, fihDataCompet, r.rub, fihTipoFolha, fihTipoFolhaSecund, fihDtInicVigencia, fihDtFimVigencia,
       fihCaracFolha, CASE fihTipoFolhaSecund WHEN '00' THEN r.ref ELSE r.ref / 2 END,
       CASE fihTipoFolhaSecund WHEN '00' THEN r.vlr ELSE r.vlr * 3 / 10 END
  FROM FICHAFINANC_HEADER, (VALUES (1, 30, 1000), (400, 8, 200)) AS r (rub, ref, vlr)
 WHERE fihCodPessoa = 7011;
