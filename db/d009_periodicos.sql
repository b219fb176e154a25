-- 009_DraneRio, Eventos eSocial › Periódicos (S-1200 ... S-1280): seed rows of the periodic events,
-- on the payroll of d009_esocial.sql (sheet 01.02 of 2026/11: Ana, Carla and Diego).

-- The workers' register rows that etiquetas.sql and zz_d009_esocial.sql give when every part's file is
-- loaded (DraneRio's tests load only d009_*.sql): Ana, Bruno, Carla and Diego as employees (category 101).
INSERT INTO MATRICULA_EXTERNA (mteCodPessoa, mteCodEmpresa, mteNroFilial, mteNroFilialChave, mteNroMatrExterno,
                               mteNomeExtenso, mteUltSituacao, mteCandidato, mteCodAgrupMatr) VALUES
    (1001, '01', 1, 1, 101, 'Ana Souza', '1', 0, '01'), (1002, '01', 1, 1, 102, 'Bruno Lima', '3', 0, '01'),
    (1003, '01', 2, 2, 201, 'Carla Dias', '1', 0, '01'), (1004, '01', 2, 2, 202, 'Diego Reis', '1', 0, '01')
ON CONFLICT DO NOTHING;
INSERT INTO PESSOA_FUNC (pfuCodPessoa, pfuCodLotacao, pfuDtInicioContrato, pfuDtTerminoContrato, pfuTipoContrato,
                         pfuESCodCateg, pfuCategTrab, pfuCodGRPS, pfuTipoSalario) VALUES
    (1001, 'ADM', '2020-02-03', NULL, '1', '101', '01', 1, '1'), (1002, 'PRD', '2021-05-10', '2026-04-30', '1', '101', '01', 1, '1'),
    (1003, 'ADM', '2026-03-02', NULL, '1', '101', '01', 1, '1'), (1004, 'PRD', '2023-08-14', NULL, '1', '101', '01', 1, '1')
ON CONFLICT DO NOTHING;

-- Sheet 01.02 counts for the social-security register (tflRegPrev, which the periodic screens list)
-- and is closed (pclReserva starting with 1).
UPDATE TIPOFOLHA SET tflRegPrev = 1 WHERE tflCodEmpresa = '01' AND tflCodFolha = '0102';
UPDATE PARAMCALC SET pclReserva = '1' WHERE pclCodEmpresa = '01' AND pclCodFolha = '0102' AND pclDataCompetencia = 202611;

-- The workers' admissions already sent to eSocial (environment 2 sends periodic events only of
-- workers whose S-2200 was exported).
INSERT INTO ESO_CAD_TRABALHADOR (CodEmpresa, Evento, cpfTrab, nomeTrab, Exportado, DataGeracao, HoraGeracao)
SELECT '01', 'S-2200', v.cpf, v.nome, 'S', DATE '2026-01-05', '08:00:00'
FROM (VALUES ('12345678909', 'Ana Souza'), ('34567891228', 'Carla Dias'), ('45678912364', 'Diego Reis')) AS v(cpf, nome)
WHERE NOT EXISTS (SELECT 1 FROM ESO_CAD_TRABALHADOR WHERE cpfTrab = v.cpf AND Exportado = 'S');

-- Rubric groups are numbered (the program compares grpCodGrupo with numbers); group 35 holds the
-- alimony rubrics that S-1210 reports (option 34 of the payroll module).
ALTER TABLE GRUPO ALTER COLUMN grpCodGrupo TYPE INTEGER USING grpCodGrupo::TEXT::INTEGER;
INSERT INTO GRUPO (grpCodEmpresa, grpCodGrupo, grpDenominacao) SELECT '01', 35, 'Pensao alimenticia'
WHERE NOT EXISTS (SELECT 1 FROM GRUPO WHERE grpCodEmpresa = '01' AND grpCodGrupo = 35);
INSERT INTO SIS_OPCAO_MODULO (NroModulo, NroOpcao, Conteudo) VALUES (6, 34, '35') ON CONFLICT DO NOTHING;

-- Rural production of 2026/11 on GPS 3 (branch 1): an acquisition from a producer (S-1250) and a sale
-- to a company (S-1260).
INSERT INTO ESO_GPS_AQS_PRODUCAO (espCodEmpresa, espCodGPS, espCompet, espTpInscricao, espNrInscricao, espNmContratante,
                                  espSerie, espNumDocto, espDtEmissaoNF, espIndAquisicao, espVlrBruto, espVlrContribDescPR,
                                  espVlrGilratDescPR, espVlrSenarDescPR, espVrCPNRet, espVrRatNRet, espVrSenarNRet)
SELECT '01', 3, 202611, 2, '52998224725', 'Joao Produtor', 'A1', '1234', DATE '2026-11-12', 1, 10000.00, 120.00, 10.00,
       20.00, 0, 0, 0
WHERE NOT EXISTS (SELECT 1 FROM ESO_GPS_AQS_PRODUCAO WHERE espCodEmpresa = '01' AND espCompet = 202611);
INSERT INTO ESO_GPS_COM_PRODUCAO (espCodEmpresa, espCodGPS, espCompet, espTpInscricao, espNrInscricao, espNmContratante,
                                  espSerie, espNumDocto, espDtEmissaoNF, espIndComercializacao, espVlrBruto,
                                  espVlrContribDescPR, espVlrGilratDescPR, espVlrSenarDescPR, espVrCPSusp, espVrRatSusp,
                                  espVrSenarSusp)
SELECT '01', 3, 202611, 1, '44555666000199', 'Cerealista Sul Ltda', 'B', '5678', DATE '2026-11-20', 3, 25000.00, 300.00,
       25.00, 50.00, 0, 0, 0
WHERE NOT EXISTS (SELECT 1 FROM ESO_GPS_COM_PRODUCAO WHERE espCodEmpresa = '01' AND espCompet = 202611);

-- Non-port casual workers of 2026/11 hired through a labour union (S-1270), branch 1.
INSERT INTO ESO_CAD_TRABALHADOR_AVULSO_NP (CodEmpresa, NroFilial, Competencia, NroSeq, tpInsc, nrInsc, CodLotacao,
                                           vrBcCp00, vrBcCp15, vrBcCp20, vrBcCp25, vrBcCp13, vrBcFgts, vrDescCP)
SELECT '01', 1, 202611, 1, 1, '55666777000144', 'ADM', 3500.00, 0, 0, 0, 0, 3500.00, 315.00
WHERE NOT EXISTS (SELECT 1 FROM ESO_CAD_TRABALHADOR_AVULSO_NP WHERE CodEmpresa = '01' AND Competencia = 202611);

-- The program compares pay-code natures with numbers (rubESNatRub <> 0, = 9950).
ALTER TABLE RUBRICA ALTER COLUMN rubESNatRub TYPE INTEGER USING NULLIF(rubESNatRub::TEXT, '')::INTEGER;

-- Kind of person 01: employees with a link (eSocial vínculo 1), general regime (RGPS), category 101.
UPDATE TIPO_PESSOA SET tppCodAgrupMatr = '01', tppESTipoVinculo = 1, tppESTipoCategoria = 101, tppESTpRegimePrev = 1
WHERE tppCodTipoPessoa = '01' AND tppCodAgrupMatr IS NULL;

-- How the payroll's references of company 01's pay codes go to eSocial (S-1200 items): plain
-- quantities, not divided by the daily hours, not a factor nor a unit value.
UPDATE RUBRICA SET rubESRefDivCHDia = '0', rubESAlimFator = 0, rubESAlimVlUnit = '0'
WHERE rubCodEmpresa = '01' AND rubCodigoRubrica IN (101, 201, 301) AND rubESRefDivCHDia IS NULL;

-- Branch 1's payroll contribution is replaced in part by one on gross revenue (S-1280): branch
-- parameters 470 (indSubstPatr 2, partly) and 480 (reduction of 40%).
INSERT INTO PARAMETRO_ESOCIAL_FILIAL (parFilCodEmpresa, parFilNroFilial, parFilNroSequencial, parFilNomeParametro,
                                      parFilConteudoParam)
VALUES ('01', 1, 470, 'Substituicao da contribuicao patronal', '2'), ('01', 1, 480, 'Percentual de reducao', '40')
ON CONFLICT DO NOTHING;

-- The workers live in Brazil: the program reads pesESResidExterior as a number (0 no, 1 yes).
UPDATE PESSOA_PESS SET pesESResidExterior = '0' WHERE pesCodPessoa IN (1001, 1002, 1003, 1004) AND pesESResidExterior = 'N';
