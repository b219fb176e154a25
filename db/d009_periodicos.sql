-- 009_DraneRio, Eventos eSocial › Periódicos (S-1200 ... S-1280): seed rows of the periodic events,
-- on the payroll of d009_esocial.sql (sheet 01.02 of 2026/11: Ana, Carla and Diego).

-- The register rows (MATRICULA_EXTERNA) of the workers of the payroll of 2026/11 that etiquetas.sql gives
-- when every part's file is loaded (DraneRio's tests load only d009_*.sql): Ana, Carla and Diego; without
-- their contract rows (PESSOA_FUNC), which the payroll events don't read, so that the other events'
-- lists of workers stay as they are. Their eSocial matrículas are taken back (as d009_esocial_adm.sql's
-- workers', the matrículas are left to the tests: while no worker has one the main window warns).
INSERT INTO MATRICULA_EXTERNA (mteCodPessoa, mteCodEmpresa, mteNroFilial, mteNroFilialChave, mteNroMatrExterno,
                               mteNomeExtenso, mteUltSituacao, mteCandidato, mteCodAgrupMatr) VALUES
    (1001, '01', 1, 1, 101, 'Ana Souza', '1', 0, '01'), (1003, '01', 2, 2, 201, 'Carla Dias', '1', 0, '01'),
    (1004, '01', 2, 2, 202, 'Diego Reis', '1', 0, '01')
ON CONFLICT DO NOTHING;
UPDATE PESSOA_FIS_FUNC SET pffESMatrESocial = NULL WHERE pffCodPessoa IN (1001, 1003, 1004);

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
SELECT '01', 3, 202611, 1, '66777888000181', 'Cerealista Sul Ltda', 'B', '5678', DATE '2026-11-20', 3, 25000.00, 300.00,
       25.00, 50.00, 0, 0, 0
WHERE NOT EXISTS (SELECT 1 FROM ESO_GPS_COM_PRODUCAO WHERE espCodEmpresa = '01' AND espCompet = 202611);

-- Non-port casual workers of 2026/11 hired through a labour union (S-1270), branch 1.
INSERT INTO ESO_CAD_TRABALHADOR_AVULSO_NP (CodEmpresa, NroFilial, Competencia, NroSeq, tpInsc, nrInsc, CodLotacao,
                                           vrBcCp00, vrBcCp15, vrBcCp20, vrBcCp25, vrBcCp13, vrBcFgts, vrDescCP)
SELECT '01', 1, 202611, 1, 1, '55666777000144', 'ADM', 3500.00, 0, 0, 0, 0, 3500.00, 315.00
WHERE NOT EXISTS (SELECT 1 FROM ESO_CAD_TRABALHADOR_AVULSO_NP WHERE CodEmpresa = '01' AND Competencia = 202611);

-- Kind of person 01 (d009_esocial_desl.sql gives its eSocial link): its group of registrations.
UPDATE TIPO_PESSOA SET tppCodAgrupMatr = '01' WHERE tppCodTipoPessoa = '01' AND tppCodAgrupMatr IS NULL;

-- Branch 1's payroll contribution is replaced in part by one on gross revenue (S-1280): branch
-- parameters 470 (indSubstPatr 2, partly) and 480 (reduction of 40%).
INSERT INTO PARAMETRO_ESOCIAL_FILIAL (parFilCodEmpresa, parFilNroFilial, parFilNroSequencial, parFilNomeParametro,
                                      parFilConteudoParam)
VALUES ('01', 1, 470, 'Substituicao da contribuicao patronal', '2'), ('01', 1, 480, 'Percentual de reducao', '40')
ON CONFLICT DO NOTHING;

-- The workers live in Brazil: the program reads pesESResidExterior as a number (0 no, 1 yes).
UPDATE PESSOA_PESS SET pesESResidExterior = '0' WHERE pesCodPessoa IN (1001, 1002, 1003, 1004) AND pesESResidExterior = 'N';

-- The public-regime payroll of 2026/11 (S-1202, S-1207): Elisa Prates, a statutory servant of the
-- own regime (RPPS, kind of person 02, category 301), paid on sheet 04.02; Fabio Moreira, a retired
-- servant (kind 03), whose benefit (type 0101) is paid on sheet 05.02. Both closed, both admitted at
-- eSocial.
INSERT INTO TIPO_PESSOA (tppCodTipoPessoa, tppDenominacao, tppTipoFisJur, tppPesFisCadastro, tppCodAgrupMatr,
                         tppESTipoVinculo, tppESTipoCategoria, tppESTpRegimePrev)
VALUES ('02', 'Servidor estatutario', 1, 1, '01', 1, 301, 2), ('03', 'Aposentado RPPS', 1, 1, '01', 1, 301, 2)
ON CONFLICT DO NOTHING;
INSERT INTO PESSOA_PESS (pesCodPessoa, pesTipoPessoa, pesNomeExtenso, pesNroFilial, pesMatrExterna, pesESEndTpLogradouro,
                         pesEndRua, pesEndNumero, pesEndBairro, pesEndCidade, pesEndEstado, pesEndCEP, pesESEndCodMunicipio,
                         pesESResidExterior) VALUES
    (1005, '02', 'Elisa Prates', 1, 103, 'R', 'XV de Novembro', '700', 'Centro', 'Curitiba', 'PR', '80020310', '4106902', '0'),
    (1006, '03', 'Fabio Moreira', 1, 104, 'R', 'Marechal Deodoro', '80', 'Centro', 'Curitiba', 'PR', '80010010', '4106902', '0')
ON CONFLICT DO NOTHING;
INSERT INTO PESSOA_FISICA (pfiCodPessoa, pfiCPFNumeroDigito, pfiPISNumeroDigito, pfiSexo, pfiDataNascim, pfiEstadoCivil,
                           pfiGrauInstrucao, pfiNacionalidade, pfiRacaCor, pfiNomeMae, pfiDeficFisico) VALUES
    (1005, '78912345079', '12089012341', 1, '1985-07-01', '1', '09', '10', '1', 'Lucia Prates', 0),
    (1006, '89123456051', '12090123453', 0, '1958-02-11', '2', '07', '10', '1', 'Olga Moreira', 0)
ON CONFLICT DO NOTHING;
INSERT INTO PESSOA_FIS_FUNC (pffCodPessoa, pffNroRegistro, pffCodCargo, pffValorSalario, pffESMatrESocial, pffESMatrESocialTx,
                             pffESTpRegimeTrab, pffESTpRegimePrev) VALUES
    (1005, 103, '001', 6000.00, NULL, '103', '2', '2'), (1006, 104, '001', 3500.00, NULL, '104', '2', '2')
ON CONFLICT DO NOTHING;
INSERT INTO MATRICULA_EXTERNA (mteCodPessoa, mteCodEmpresa, mteNroFilial, mteNroFilialChave, mteNroMatrExterno,
                               mteNomeExtenso, mteUltSituacao, mteCandidato, mteCodAgrupMatr) VALUES
    (1005, '01', 1, 1, 103, 'Elisa Prates', '1', 0, '01'), (1006, '01', 1, 1, 104, 'Fabio Moreira', '1', 0, '01')
ON CONFLICT DO NOTHING;
INSERT INTO ESO_CAD_TRABALHADOR (CodEmpresa, Evento, cpfTrab, nomeTrab, Exportado, DataGeracao, HoraGeracao)
SELECT '01', 'S-2200', v.cpf, v.nome, 'S', DATE '2026-01-05', '08:00:00'
FROM (VALUES ('78912345079', 'Elisa Prates'), ('89123456051', 'Fabio Moreira')) AS v(cpf, nome)
WHERE NOT EXISTS (SELECT 1 FROM ESO_CAD_TRABALHADOR WHERE cpfTrab = v.cpf AND Exportado = 'S');

INSERT INTO TIPOFOLHA (tflCodEmpresa, tflCodFolha, tflDenominFolha, tflTipoFolha, tflHabilitado, tflFolhaConsolidadora,
                       tflESTpFolhaESocial, tflRegPrev, tflTipoBenPrev)
SELECT v.* FROM (VALUES ('01', '0402', 'Folha RPPS (eSocial)', 0, 1, 1, 1, 2, NULL),
                        ('01', '0502', 'Beneficios RPPS (eSocial)', 0, 1, 1, 1, 3, '0101')) AS v
WHERE NOT EXISTS (SELECT 1 FROM TIPOFOLHA WHERE tflCodFolha IN ('0402', '0502'));
INSERT INTO PARAMCALC (pclCodEmpresa, pclCodFolha, pclDataCompetencia, pclDtInicVigencia, pclDtFimVigencia, pclCaracFolha,
                       pclValidFolha, pclDataPagto, pclReserva)
SELECT v.* FROM (VALUES ('01', '0402', 202611, DATE '2026-11-01', DATE '2026-11-30', 0, 0, DATE '2026-12-05', '1'),
                        ('01', '0502', 202611, DATE '2026-11-01', DATE '2026-11-30', 0, 0, DATE '2026-12-05', '1')) AS v
WHERE NOT EXISTS (SELECT 1 FROM PARAMCALC WHERE pclCodFolha IN ('0402', '0502'));
INSERT INTO FICHAFINANC_HEADER (fihCodEmpresa, fihCodPessoa, fihDataCompet, fihTipoFolha, fihTipoFolhaSecund,
                                fihDtInicVigencia, fihDtFimVigencia, fihCaracFolha, fihNroFilial, fihCodLotacao, fihCodGRPS,
                                fihTipoPessoa, fihDataPagto, fihESCodCateg, fihNroRegistro, fihNroMatrExterno,
                                fihNomeExtenso, fihESIndMV)
SELECT v.* FROM (VALUES
    ('01', 1005, 202611, '04', '0402', DATE '2026-11-01', DATE '2026-11-30', 0, 1, 'ADM', 1, '02', DATE '2026-12-05', '301',
     103, 103, 'Elisa Prates', 0),
    ('01', 1006, 202611, '05', '0502', DATE '2026-11-01', DATE '2026-11-30', 0, 1, 'ADM', 1, '03', DATE '2026-12-05', '301',
     104, 104, 'Fabio Moreira', 0)) AS v
WHERE NOT EXISTS (SELECT 1 FROM FICHAFINANC_HEADER WHERE fihCodPessoa IN (1005, 1006));
INSERT INTO FICHAFINANC_DETALHE (finCodPessoa, finDataCompet, finCodigoRubrica, finTipoFolha, finTipoFolhaSecund,
                                 finDtInicVigencia, finDtFimVigencia, finCaracFolha, finValorReferencia, finValorMonetario)
SELECT h.fihCodPessoa, h.fihDataCompet, r.cod, h.fihTipoFolha, h.fihTipoFolhaSecund, h.fihDtInicVigencia,
       h.fihDtFimVigencia, 0, r.ref, round(s.sal * r.fator, 2)
FROM FICHAFINANC_HEADER h
JOIN (VALUES (1005, 6000.00), (1006, 3500.00)) AS s(cod, sal) ON s.cod = h.fihCodPessoa
CROSS JOIN (VALUES (101, 30, 1.0), (301, 0, 0.89)) AS r(cod, ref, fator)
WHERE NOT EXISTS (SELECT 1 FROM FICHAFINANC_DETALHE WHERE finCodPessoa IN (1005, 1006));
