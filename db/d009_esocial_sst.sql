-- 009_DraneRio, eSocial health and safety (SST) and other non-periodic events of December 2026, for
-- workers of company 01 that d009_operacao.sql seeds (9001 Ana Paula ADM, 9003 Carla PRD, branch 2).
-- Loaded before d009_operacao.sql: these rows only name its people.

-- S-2210 / S-2230: Carla's work accident on 07/12/2026 at 09:15, off until 10/12/2026.
INSERT INTO HIST_AFASTAMENTO (hafCodPessoa, hafCodEmpresa, hafNroFilial, hafTipoAfastamento, hafDataInicioAfast,
                              hafDataRetorno, hafESIntegraESocial, hafObservacao)
SELECT 9003, '01', 2, '15', DATE '2026-12-07', DATE '2026-12-10', 1, 'Corte na mao'
WHERE NOT EXISTS (SELECT 1 FROM HIST_AFASTAMENTO WHERE hafCodPessoa = 9003);
INSERT INTO HIST_ACIDTRAB_DOENCA_OCUP (hacCodPessoa, hacTipoAfastamento, hacDataInicioAfast, hacAcidDoenca, hacTipoCAT,
                                       hacHoraAcidente, hacNroHorasTrab, hacESIniciativaCAT, hacESTpRegistrador,
                                       hacESCodSitGeradora, hacCodLocalAcid, hacESDescLogradouro, hacESNrLogradouro,
                                       hacCodMunicipio, hacEstadoAcid, hacLocalAtingido, hacAgCauAcid, hacRegPolicial,
                                       hacDtObito)
SELECT 9003, '15', DATE '2026-12-07', 1, 1, '09:15', '01:15', 1, 1, '200004300', '1', 'XV de Novembro', '300', '4106902',
       'PR', '755010000(Lado:D)-Mao&', '302010600-Faca&', 0, NULL::DATE
WHERE NOT EXISTS (SELECT 1 FROM HIST_ACIDTRAB_DOENCA_OCUP WHERE hacCodPessoa = 9003);

-- S-2220: Carla's periodic clinical exam on 03/12/2026.
INSERT INTO EXAME_MEDICO_PESSOA (expCodEmpresa, expCodPessoa, expCodExameMedico, expDataExame, expDataVecto, expNroFilial,
                                 expNroMatrExterno, expCodLotacao, expTipoExameOcup, expParecer, expESProcRealizado)
SELECT '01', 9003, 'CLIN', DATE '2026-12-03', DATE '2027-12-03', 2, 903, 'PRD', 1, '1', '0295'
WHERE NOT EXISTS (SELECT 1 FROM EXAME_MEDICO_PESSOA WHERE expCodPessoa = 9003);

-- S-2240: the noise of lotação PRD for the operators (position OPR) of branch 2, 85 dB(A) measured by
-- dosimetry (also on d009_esocial.sql's row of position 002, which makes the same environment).
INSERT INTO SAU_LOT_CARGO_RISCO (slrCodEmpresa, slrNroFilial, slrCodLotacao, slrCodCargo, slrCodGrupoRisco, slrCodRisco,
                                 slrDataRegistro)
SELECT '01', 2, 'PRD', 'OPR', 1, 1, DATE '2024-01-01'
WHERE NOT EXISTS (SELECT 1 FROM SAU_LOT_CARGO_RISCO WHERE slrCodCargo = 'OPR');
UPDATE SAU_LOT_CARGO_RISCO SET slrGerIntensConcentracao = '85', slrGerTecnicaUtilizada = 'Dosimetria'
WHERE slrCodEmpresa = '01' AND slrGerIntensConcentracao IS NULL;

-- S-2250: Ana Paula gets notice on 01/12/2026, worked (not indemnified), dismissal on 30/12/2026.
INSERT INTO SELECAO_RESCISAO (rscCodPessoa, rscCompetRescisao, rscIdSelecao, rscCausaRescisao, rscESCausaRscESocial,
                              rscAvisoIndenizado, rscNroDiasAviso, rscComplementar, rscIdRecMesAnt, rscDataAdmissao,
                              rscDataRescisao, rscESDtReciboAviso, rscESTpAvisoPrevio, rscNroFilial)
SELECT 9001, 202612, 'R202612', '02', '02', 0, 30, 0, 0, DATE '2015-03-02', DATE '2026-12-30', DATE '2026-12-01', 1, 1
WHERE NOT EXISTS (SELECT 1 FROM SELECAO_RESCISAO WHERE rscCodPessoa = 9001);

-- S-2260: Carla's intermittent-work call-up C001, 15 to 19/12/2026, paid on 05/01/2027, at the branch.
INSERT INTO RGL_HIST_CONV_INTERM (hciCodEmpresa, hciCodPessoa, hciNroFilial, hciNroMatrExterno, hciCodConv, hciDataInicio,
                                  hciDataFinal, dtPrevPgto, hciCodHorContrat, hciDscJornada1, hciLocTrabIndLocal, hciHabilitado)
SELECT '01', 9003, 2, 903, 'C001', DATE '2026-12-15', DATE '2026-12-19', DATE '2027-01-05', 'H01', 'Das 8h as 17h', 0, 0
WHERE NOT EXISTS (SELECT 1 FROM RGL_HIST_CONV_INTERM WHERE hciCodPessoa = 9003);

-- The kind of person of the workers takes part in eSocial as employees (the events' filter lists).
UPDATE TIPO_PESSOA SET tppESParticipaESocial = 1, tppESTipoVinculo = 1, tppESTipoCategoria = 1
WHERE tppCodTipoPessoa = '01' AND tppESTipoCategoria IS NULL;

-- Their admissions (S-2200) were sent in January 2024: the test environment (branch parameter 630 = 2)
-- takes events only of workers eSocial knows.
INSERT INTO ESO_CAD_TRABALHADOR (DataGeracao, HoraGeracao, CodEmpresa, NroFilial, cpfTrab, Evento, Exportado)
SELECT DATE '2024-01-10', '08:00:00', '01', v.fil, v.cpf, 'S-2200', 'S'
FROM (VALUES (1, '52998224725'), (1, '11144477735'), (2, '39053344705')) AS v(fil, cpf)
WHERE NOT EXISTS (SELECT 1 FROM ESO_CAD_TRABALHADOR WHERE cpfTrab = v.cpf);

-- S-2220: the ASO of Carla's clinical exam, with an audiometry as complementary exam (record kind 3).
INSERT INTO EXAME_MEDICO_PESSOA (expCodEmpresa, expCodPessoa, expCodExameMedico, expDataExame, expDataVecto, expNroFilial,
                                 expNroMatrExterno, expCodLotacao, expTipoExameOcup, expParecer, expESProcRealizado, expExameRefSeq)
SELECT '01', 9003, 'AUDI', DATE '2026-12-03', DATE '2027-12-03', 2, 903, 'PRD', 1, '1', '0281', 1
WHERE NOT EXISTS (SELECT 1 FROM EXAME_MEDICO_PESSOA WHERE expCodPessoa = 9003 AND expCodExameMedico = 'AUDI');
INSERT INTO SAU_ASO (asoCodPessoa, asoCodExameMedico, asoDataExame, asoCodExameMedicoCompl, asoDataExameCompl, asoTipoReg)
SELECT 9003, 'CLIN', DATE '2026-12-03', v.exm, DATE '2026-12-03', v.tipo
FROM (VALUES ('CLIN', 1), ('AUDI', 3)) AS v(exm, tipo)
WHERE NOT EXISTS (SELECT 1 FROM SAU_ASO WHERE asoCodPessoa = 9003);

-- Tables the health and safety events read: the health units (CNES) with their contacts, the
-- doctor responsible for each branch's PCMSO, and the history of the workers' lotações.
CREATE TABLE IF NOT EXISTS CAD_CNES (codCNES VARCHAR PRIMARY KEY);
ALTER TABLE CAD_CNES ADD COLUMN IF NOT EXISTS NomeUnidade VARCHAR, ADD COLUMN IF NOT EXISTS Telefone VARCHAR,
    ADD COLUMN IF NOT EXISTS Email VARCHAR;
CREATE TABLE IF NOT EXISTS SAU_MEDICO_RESP (smrCodEmpresa VARCHAR, smrNroFilial INTEGER, smrCodMedico INTEGER);
CREATE TABLE IF NOT EXISTS HIST_LOTACAO (hltCodPessoa INTEGER);
ALTER TABLE HIST_LOTACAO ADD COLUMN IF NOT EXISTS hltCodEmpresa VARCHAR, ADD COLUMN IF NOT EXISTS hltNroFilial INTEGER,
    ADD COLUMN IF NOT EXISTS hltCodLotacao VARCHAR, ADD COLUMN IF NOT EXISTS hltDataEntrada DATE;

-- Dr. Paulo (d009_esocial.sql) answers for the PCMSO of both branches; Carla is in PRD since her admission.
INSERT INTO SAU_MEDICO_RESP (smrCodEmpresa, smrNroFilial, smrCodMedico)
SELECT '01', f, 1 FROM generate_series(1, 2) AS f
WHERE NOT EXISTS (SELECT 1 FROM SAU_MEDICO_RESP WHERE smrCodEmpresa = '01' AND smrNroFilial = f);
INSERT INTO HIST_LOTACAO (hltCodPessoa, hltCodEmpresa, hltNroFilial, hltCodLotacao, hltDataEntrada)
SELECT 9003, '01', 2, 'PRD', DATE '2024-03-04' WHERE NOT EXISTS (SELECT 1 FROM HIST_LOTACAO WHERE hltCodPessoa = 9003);

-- S-2240: the workers' own risks (none here) beside those of their lotação and position; global
-- parameters 11 = 3 (the activities described without the position's description) and 12 = 2
-- (without the function's).
CREATE TABLE IF NOT EXISTS SAU_LOT_CARGO_RISCO_PESS (LIKE SAU_LOT_CARGO_RISCO);
ALTER TABLE SAU_LOT_CARGO_RISCO_PESS ADD COLUMN IF NOT EXISTS slrCodPessoa INTEGER;
INSERT INTO PARAMETRO_GLOBAL (parGloNroSequencial, parGloConteudoParam)
SELECT v.* FROM (VALUES (11, '3'), (12, '2')) AS v(seq, valor)
WHERE NOT EXISTS (SELECT 1 FROM PARAMETRO_GLOBAL WHERE parGloNroSequencial = v.seq);
