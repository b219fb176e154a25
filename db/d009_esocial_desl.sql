-- 009_DraneRio, seed of the dismissal events (S-2299, S-2399), benefits (S-2400) and exclusions (S-3000)
-- of company 01. Loaded after d009_esocial.sql (its tables and its payroll rows) and before seed.sql.
-- Person codes of its own (1051-1053), so that no other part's file meets them.
-- 1051 Elias Prates, employee of branch 1 (lotação PRD) since 12/01/2022, dismissed without cause on
-- 30/04/2026 (eSocial reason 02, indemnified notice), paid in the dismissal sheet 03.02 of 2026/04.
-- The sheets the S-2299 screen lists are the dismissal kind (stored 2, as 03.01): sheet 03.02 is one; the
-- employee kind of person 01 takes part in eSocial (link 1 = employee, general regime).
-- The pay codes' eSocial nature is a number to the code (rubESNatRub <> 0, = 9950).
ALTER TABLE RUBRICA ALTER COLUMN rubESNatRub TYPE INTEGER USING rubESNatRub::INTEGER;
-- Their reference goes to the quantity (no factor, no unit value, not per hour).
UPDATE RUBRICA SET rubESRefDivCHDia = 0, rubESAlimFator = 0, rubESAlimVlUnit = 0, rubESFator = 0, rubESVlUnit = 0
WHERE rubCodEmpresa = '01' AND rubCodigoRubrica IN (101, 201, 301) AND rubESRefDivCHDia IS NULL;
UPDATE TIPOFOLHA SET tflTipoFolha = 2, tflDenominRotina = 'Rescisao' WHERE tflCodEmpresa = '01' AND tflCodFolha = '0302';
UPDATE TIPO_PESSOA SET tppESParticipaESocial = 1, tppESTipoVinculo = 1, tppESTpRegimePrev = 1, tppESTipoCategoria = 1
WHERE tppCodTipoPessoa = '01';

INSERT INTO PESSOA_PESS (pesCodPessoa, pesTipoPessoa, pesNomeExtenso, pesNroFilial, pesMatrExterna, pesESEndTpLogradouro,
                         pesEndRua, pesEndNumero, pesEndComplem, pesEndBairro, pesEndCidade, pesEndEstado, pesEndCEP,
                         pesESEndCodMunicipio, pesESResidExterior)
SELECT 1051, '01', 'Elias Prates', 1, 151, 'R', 'XV de Novembro', '700', '', 'Centro', 'Curitiba', 'PR', '80020310',
       '4106902', '0'
WHERE NOT EXISTS (SELECT 1 FROM PESSOA_PESS WHERE pesCodPessoa = 1051);
INSERT INTO PESSOA_FISICA (pfiCodPessoa, pfiCPFNumeroDigito, pfiPISNumeroDigito, pfiSexo, pfiDataNascim, pfiEstadoCivil,
                           pfiGrauInstrucao, pfiNacionalidade, pfiRacaCor, pfiNomeMae)
SELECT 1051, '32165498791', '12098765438', 0, DATE '1987-02-14', '1', '07', '10', '1', 'Lucia Prates'
WHERE NOT EXISTS (SELECT 1 FROM PESSOA_FISICA WHERE pfiCodPessoa = 1051);
INSERT INTO PESSOA_FIS_FUNC (pffCodPessoa, pffNroRegistro, pffCodCargo, pffValorSalario, pffESMatrESocial, pffESMatrESocialTx,
                             pffESTpRegimeTrab, pffESTpRegimePrev, pffDtRescisao, pffCausaResc, pffCodMotivoSaida,
                             pffAvisoIndenizado, pffDtAvisoPrevio)
SELECT 1051, 151, '002', 3000.00, 151, '151', '1', '1', DATE '2026-04-30', '02', '02', 1, DATE '2026-03-31'
WHERE NOT EXISTS (SELECT 1 FROM PESSOA_FIS_FUNC WHERE pffCodPessoa = 1051);
INSERT INTO PESSOA_FUNC (pfuCodPessoa, pfuCodLotacao, pfuDtInicioContrato, pfuDtTerminoContrato, pfuTipoContrato,
                         pfuESCodCateg, pfuCategTrab, pfuCodGRPS, pfuTipoSalario)
VALUES (1051, 'PRD', DATE '2022-01-12', DATE '2026-04-30', '1', '101', '01', 1, '1') ON CONFLICT DO NOTHING;
INSERT INTO MATRICULA_EXTERNA (mteCodPessoa, mteCodEmpresa, mteNroFilial, mteNroFilialChave, mteNroMatrExterno,
                               mteNomeExtenso, mteUltSituacao, mteCandidato, mteCodAgrupMatr)
VALUES (1051, '01', 1, 1, 151, 'Elias Prates', '3', 0, '01') ON CONFLICT DO NOTHING;

INSERT INTO FICHAFINANC_HEADER (fihCodEmpresa, fihCodPessoa, fihDataCompet, fihTipoFolha, fihTipoFolhaSecund,
                                fihDtInicVigencia, fihDtFimVigencia, fihCaracFolha, fihNroFilial, fihCodLotacao, fihCodGRPS,
                                fihTipoPessoa, fihDataPagto, fihESCodCateg, fihNroRegistro, fihNroMatrExterno,
                                fihNomeExtenso, fihESIndMV, fihESIndSimples, fihESGrauExp, fihHorasDia)
SELECT '01', 1051, 202604, '03', '0302', DATE '2026-04-01', DATE '2026-04-30', 0, 1, 'PRD', 3, '01', DATE '2026-05-08',
       '101', 151, 151, 'Elias Prates', 0, 0, 1, 8
WHERE NOT EXISTS (SELECT 1 FROM FICHAFINANC_HEADER WHERE fihCodPessoa = 1051);
INSERT INTO FICHAFINANC_DETALHE (finCodPessoa, finDataCompet, finCodigoRubrica, finTipoFolha, finTipoFolhaSecund,
                                 finDtInicVigencia, finDtFimVigencia, finCaracFolha, finValorReferencia, finValorMonetario)
SELECT 1051, 202604, r.cod, '03', '0302', DATE '2026-04-01', DATE '2026-04-30', 0, r.ref, r.valor
FROM (VALUES (101, 30, 3000.00), (201, 0, 270.00), (301, 0, 2730.00)) AS r(cod, ref, valor)
WHERE NOT EXISTS (SELECT 1 FROM FICHAFINANC_DETALHE WHERE finCodPessoa = 1051);
INSERT INTO SELECAO_RESCISAO (rscCodPessoa, rscCompetRescisao, rscIdSelecao, rscCausaRescisao, rscCausaRscFGTS,
                              rscCausaRscCAGED, rscESCausaRscESocial, rscDataAdmissao, rscDataRescisao, rscDataPagamento,
                              rscAvisoIndenizado, rscNroDiasAviso, rscInicAvisoPrevio, rscComplementar, rscIdRecMesAnt)
SELECT 1051, 202604, 'R202604', '02', 'I1', '31', '02', DATE '2022-01-12', DATE '2026-04-30', DATE '2026-05-08', 1, 33,
       DATE '2026-03-31', 0, 0
WHERE NOT EXISTS (SELECT 1 FROM SELECAO_RESCISAO WHERE rscCodPessoa = 1051);

-- Branch parameter 2 of company 01 (start of the periodic events, yyyy-mm), which the dismissal exports
-- read, and the eSocial dismissal reasons (table 19) that the S-2299 screen shows.
INSERT INTO PARAMETRO_ESOCIAL_FILIAL (parFilCodEmpresa, parFilNroFilial, parFilNroSequencial, parFilNomeParametro,
                                      parFilConteudoParam)
SELECT '01', f.nro, 2, 'Inicio dos eventos periodicos', '2024-05' FROM (VALUES (1), (2)) AS f(nro)
ON CONFLICT DO NOTHING;
CREATE TABLE IF NOT EXISTS TPRSESOC (cadCodDetAssunto VARCHAR, cadDenominacao VARCHAR, cadCausaRescMitadex VARCHAR);
INSERT INTO TPRSESOC (cadCodDetAssunto, cadDenominacao, cadCausaRescMitadex)
SELECT v.* FROM (VALUES ('01', 'Rescisao com justa causa, por iniciativa do empregador', '01'),
                        ('02', 'Rescisao sem justa causa, por iniciativa do empregador', '02')) AS v
WHERE NOT EXISTS (SELECT 1 FROM TPRSESOC);

-- 1052 Fabio Nunes, a director who is no employee (person kind 07, link 2 = without employment bond,
-- category 721) of branch 1 (lotação ADM) since 01/03/2023, whose term ended on 30/04/2026 (eSocial
-- reason 01), paid in sheet 03.02 of 2026/04 (S-2399).
INSERT INTO TIPO_PESSOA (tppCodTipoPessoa, tppDenominacao, tppTipoFisJur, tppPesFisCadastro, tppESParticipaESocial,
                         tppESTipoVinculo, tppESTpRegimePrev, tppESTipoCategoria)
VALUES ('07', 'Diretor nao empregado', 1, 1, 1, 2, 1, 7) ON CONFLICT DO NOTHING;
INSERT INTO PESSOA_PESS (pesCodPessoa, pesTipoPessoa, pesNomeExtenso, pesNroFilial, pesMatrExterna, pesESEndTpLogradouro,
                         pesEndRua, pesEndNumero, pesEndComplem, pesEndBairro, pesEndCidade, pesEndEstado, pesEndCEP,
                         pesESEndCodMunicipio, pesESResidExterior)
SELECT 1052, '07', 'Fabio Nunes', 1, 152, 'AV', 'Batel', '1500', '', 'Batel', 'Curitiba', 'PR', '80420090', '4106902', '0'
WHERE NOT EXISTS (SELECT 1 FROM PESSOA_PESS WHERE pesCodPessoa = 1052);
INSERT INTO PESSOA_FISICA (pfiCodPessoa, pfiCPFNumeroDigito, pfiPISNumeroDigito, pfiSexo, pfiDataNascim, pfiEstadoCivil,
                           pfiGrauInstrucao, pfiNacionalidade, pfiRacaCor, pfiNomeMae)
SELECT 1052, '65432198746', '12087654320', 0, DATE '1975-08-09', '2', '12', '10', '1', 'Sonia Nunes'
WHERE NOT EXISTS (SELECT 1 FROM PESSOA_FISICA WHERE pfiCodPessoa = 1052);
INSERT INTO PESSOA_FIS_FUNC (pffCodPessoa, pffNroRegistro, pffCodCargo, pffValorSalario, pffESMatrESocial, pffESMatrESocialTx,
                             pffESTpRegimeTrab, pffESTpRegimePrev, pffDtRescisao, pffCausaResc, pffCodMotivoSaida,
                             pffAvisoIndenizado)
SELECT 1052, 152, '001', 9000.00, 152, '152', '1', '1', DATE '2026-04-30', '01', '01', 0
WHERE NOT EXISTS (SELECT 1 FROM PESSOA_FIS_FUNC WHERE pffCodPessoa = 1052);
INSERT INTO PESSOA_FUNC (pfuCodPessoa, pfuCodLotacao, pfuDtInicioContrato, pfuDtTerminoContrato, pfuTipoContrato,
                         pfuESCodCateg, pfuCategTrab, pfuCodGRPS, pfuTipoSalario)
VALUES (1052, 'ADM', DATE '2023-03-01', DATE '2026-04-30', '1', '721', '11', 3, '1') ON CONFLICT DO NOTHING;
INSERT INTO MATRICULA_EXTERNA (mteCodPessoa, mteCodEmpresa, mteNroFilial, mteNroFilialChave, mteNroMatrExterno,
                               mteNomeExtenso, mteUltSituacao, mteCandidato, mteCodAgrupMatr)
VALUES (1052, '01', 1, 1, 152, 'Fabio Nunes', '3', 0, '01') ON CONFLICT DO NOTHING;
INSERT INTO FICHAFINANC_HEADER (fihCodEmpresa, fihCodPessoa, fihDataCompet, fihTipoFolha, fihTipoFolhaSecund,
                                fihDtInicVigencia, fihDtFimVigencia, fihCaracFolha, fihNroFilial, fihCodLotacao, fihCodGRPS,
                                fihTipoPessoa, fihDataPagto, fihESCodCateg, fihNroRegistro, fihNroMatrExterno,
                                fihNomeExtenso, fihESIndMV, fihESIndSimples, fihESGrauExp, fihHorasDia)
SELECT '01', 1052, 202604, '03', '0302', DATE '2026-04-01', DATE '2026-04-30', 0, 1, 'ADM', 3, '07', DATE '2026-05-08',
       '721', 152, 152, 'Fabio Nunes', 0, 0, 1, 8
WHERE NOT EXISTS (SELECT 1 FROM FICHAFINANC_HEADER WHERE fihCodPessoa = 1052);
INSERT INTO FICHAFINANC_DETALHE (finCodPessoa, finDataCompet, finCodigoRubrica, finTipoFolha, finTipoFolhaSecund,
                                 finDtInicVigencia, finDtFimVigencia, finCaracFolha, finValorReferencia, finValorMonetario)
SELECT 1052, 202604, r.cod, '03', '0302', DATE '2026-04-01', DATE '2026-04-30', 0, r.ref, r.valor
FROM (VALUES (101, 30, 9000.00), (201, 0, 810.00), (301, 0, 8190.00)) AS r(cod, ref, valor)
WHERE NOT EXISTS (SELECT 1 FROM FICHAFINANC_DETALHE WHERE finCodPessoa = 1052);
INSERT INTO SELECAO_RESCISAO (rscCodPessoa, rscCompetRescisao, rscIdSelecao, rscCausaRescisao, rscESDiretorNaoEmpregado,
                              rscDataAdmissao, rscDataRescisao, rscDataPagamento, rscAvisoIndenizado, rscComplementar,
                              rscIdRecMesAnt)
SELECT 1052, 202604, 'R202604', '01', '01', DATE '2023-03-01', DATE '2026-04-30', DATE '2026-05-08', 0, 0, 0
WHERE NOT EXISTS (SELECT 1 FROM SELECAO_RESCISAO WHERE rscCodPessoa = 1052);
-- His start (S-2300) was sent: the production-restricted environment takes only workers already sent.
INSERT INTO ESO_CAD_TRABALHADOR (CodEmpresa, NroFilial, cpfTrab, nisTrab, nomeTrab, Evento, Exportado, IndExportacao)
SELECT '01', 1, '65432198746', '12087654320', 'Fabio Nunes', 'S-2300', 'S', 'S'
WHERE NOT EXISTS (SELECT 1 FROM ESO_CAD_TRABALHADOR WHERE cpfTrab = '65432198746');

-- 1053 Gilda Moraes, of the beneficiaries' kind (09) of branch 1, whose retirement (benefit type 01,
-- number 1234567890, since 01/01/2025) was changed to 2500.00 on 10/04/2026 (S-2400).
INSERT INTO TIPO_PESSOA (tppCodTipoPessoa, tppDenominacao, tppTipoFisJur, tppPesFisCadastro, tppESParticipaESocial,
                         tppESTipoVinculo, tppESTpRegimePrev, tppESTipoCategoria)
VALUES ('09', 'Beneficiario', 1, 1, 1, 9, 2, 10) ON CONFLICT DO NOTHING;
INSERT INTO PESSOA_PESS (pesCodPessoa, pesTipoPessoa, pesNomeExtenso, pesNroFilial, pesMatrExterna, pesESEndTpLogradouro,
                         pesEndRua, pesEndNumero, pesEndComplem, pesEndBairro, pesEndCidade, pesEndEstado, pesEndCEP,
                         pesESEndCodMunicipio, pesESResidExterior)
SELECT 1053, '09', 'Gilda Moraes', 1, 153, 'R', 'Carlos de Carvalho', '88', '', 'Centro', 'Curitiba', 'PR', '80410180',
       '4106902', '0'
WHERE NOT EXISTS (SELECT 1 FROM PESSOA_PESS WHERE pesCodPessoa = 1053);
INSERT INTO PESSOA_FISICA (pfiCodPessoa, pfiCPFNumeroDigito, pfiSexo, pfiDataNascim, pfiEstadoCivil, pfiGrauInstrucao,
                           pfiNacionalidade, pfiRacaCor, pfiNomeMae, pfiEstadoNascim, pfiESNascCodMunicipio,
                           pfiESNascCodPaisNascto)
SELECT 1053, '74185296355', 1, DATE '1960-01-20', '4', '07', '10', '1', 'Olga Moraes', 'PR', '4106902', '105'
WHERE NOT EXISTS (SELECT 1 FROM PESSOA_FISICA WHERE pfiCodPessoa = 1053);
INSERT INTO PESSOA_FIS_FUNC (pffCodPessoa, pffNroRegistro, pffESMatrESocial, pffESMatrESocialTx)
SELECT 1053, 153, 153, '153' WHERE NOT EXISTS (SELECT 1 FROM PESSOA_FIS_FUNC WHERE pffCodPessoa = 1053);
INSERT INTO PESSOA_FUNC (pfuCodPessoa, pfuCodLotacao, pfuDtInicioContrato, pfuTipoContrato)
VALUES (1053, 'ADM', DATE '2026-04-01', '1') ON CONFLICT DO NOTHING;
INSERT INTO MATRICULA_EXTERNA (mteCodPessoa, mteCodEmpresa, mteNroFilial, mteNroFilialChave, mteNroMatrExterno,
                               mteNomeExtenso, mteUltSituacao, mteCandidato, mteCodAgrupMatr)
VALUES (1053, '01', 1, 1, 153, 'Gilda Moraes', '1', 0, '01') ON CONFLICT DO NOTHING;
INSERT INTO CAD_BENEF_PREVIDENCIA (cbpCodPessoa, cbpNroSeqlBenef, cbpTipoBenef, cbpNroBenef, cbpDataInicio,
                                   cbpDataAlteracao, cbpVlrBenef, cbpPenMorteIdQuota, cbpPenMorteCpfInst, cbpMotivoFim)
VALUES (1053, 1, '01', '1234567890', DATE '2025-01-01', DATE '2026-04-10', 2500.00, '', '', '') ON CONFLICT DO NOTHING;
