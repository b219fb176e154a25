-- 009_DraneRio, eSocial worker events (Eventos Trabalhistas S-2190, S-2200, S-2300, S-2205/S-2206/S-2306
-- and Cadastramento Inicial): workers of their own kinds of person, so the other jobs' lists stay as
-- they are. Kind 72 (employees, eSocial link 1) and 73 (workers without link, 2), both taking part
-- in eSocial. 7201 Eduardo, employee of branch 1 admitted on 09/03/2026 (GPS 3, schedule H01, a son);
-- 7202 Helena, director without link (category 721) of branch 1 since 16/03/2026. Eduardo's eSocial
-- matrícula (pffESMatrESocial) is left to the tests: while no worker has one the main window warns.
-- Loaded after d009_esocial.sql (which makes the tables) and before seed.sql.
INSERT INTO TIPO_PESSOA (tppCodTipoPessoa, tppDenominacao, tppTipoFisJur, tppPesFisCadastro, tppESParticipaESocial,
                         tppESTipoVinculo, tppESTipoCategoria)
VALUES ('72', 'Empregado eSocial', 1, 1, 1, 1, 1), ('73', 'Diretor sem vinculo', 1, 1, 1, 2, 0) ON CONFLICT DO NOTHING;

INSERT INTO MATRICULA_EXTERNA (mteCodPessoa, mteCodEmpresa, mteNroFilial, mteNroFilialChave, mteNroMatrExterno, mteCodAgrupMatr,
                               mteNomeExtenso, mteUltSituacao, mteCandidato) VALUES
    (7201, '01', 1, 1, 721, '01', 'Eduardo Martins', '1', 0),
    (7202, '01', 1, 1, 722, '01', 'Helena Prado', '1', 0);

INSERT INTO PESSOA_PESS (pesCodPessoa, pesTipoPessoa, pesNomeExtenso, pesNroFilial, pesMatrExterna, pesESEndTpLogradouro,
                         pesEndRua, pesEndNumero, pesEndComplem, pesEndBairro, pesEndCidade, pesEndEstado, pesEndCEP,
                         pesESEndCodMunicipio, pesESResidExterior, pesTelefone, pesEmail) VALUES
    (7201, '72', 'Eduardo Martins', 1, 721, 'R', 'Marechal Deodoro', '500', 'Ap 12', 'Centro', 'Curitiba', 'PR', '80010020',
     '4106902', '0', '4132227201', 'eduardo.martins@empresamodelo.com.br'),
    (7202, '73', 'Helena Prado', 1, 722, 'AV', 'Batel', '1550', '', 'Batel', 'Curitiba', 'PR', '80420090',
     '4106902', '0', '4132227202', '');

INSERT INTO PESSOA_FISICA (pfiCodPessoa, pfiCPFNumeroDigito, pfiPISNumeroDigito, pfiSexo, pfiDataNascim, pfiEstadoCivil,
                           pfiGrauInstrucao, pfiNacionalidade, pfiRacaCor, pfiNomeMae, pfiNomePai, pfiLocalNascim,
                           pfiEstadoNascim, pfiESNascCodMunicipio, pfiESNascCodPaisNascto, pfiCTPSNumero, pfiCTPSSerie,
                           pfiCTPSEstado, pfiDeficFisico) VALUES
    (7201, '72015036008', '12081234561', 1, '1992-07-18', '2', '09', '10', '1', 'Sonia Martins', 'Carlos Martins',
     'Curitiba', 'PR', '4106902', '105', '5566778', '00721', 'PR', 0),
    (7202, '72025047150', '12091234570', 0, '1975-02-11', '1', '11', '10', '1', 'Laura Prado', '', 'Londrina', 'PR',
     '4113700', '105', NULL, NULL, NULL, 0);

INSERT INTO PESSOA_FUNC (pfuCodPessoa, pfuDtInicioContrato, pfuTipoSalario, pfuCodLotacao, pfuCodGRPS, pfuCategTrab,
                         pfuESCodCateg, pfuTipoContrato) VALUES
    (7201, '2026-03-09', '1', 'ADM', 3, '01', '101', '1'),
    (7202, '2026-03-16', '1', 'ADM', 3, '05', '721', '1');

INSERT INTO PESSOA_FIS_FUNC (pffCodPessoa, pffNroRegistro, pffCodCargo, pffCodHorario, pffValorSalario, pffRacaCor,
                             pffESMatrESocial, pffESMatrESocialTx, pffESTpRegimeTrab, pffESTpRegimePrev, pffESTpRegimeJor,
                             pffESNatAtividade, pffESIndAdmissao, pffESTpAdmissao, pffESIndPrimeiroEmprego, pffFGTSDataOpcao,
                             pffFGTSDtOpcao, pffCodSindicato) VALUES
    (7201, 721, 'ANL', 'H01', 3900.00, '1', NULL, '721', '1', '1', 1, '1', 1, '1', 0, '2026-03-09', '2026-03-09', '001'),
    (7202, 722, 'ANL', NULL, 9000.00, '1', NULL, NULL, NULL, NULL, NULL, '1', NULL, NULL, 0, NULL, NULL, NULL);

INSERT INTO DEPENDENTE (depCodPessoa, depNroDepend, depNomeDepend, depDataNascDep, depTipoDepend, depCPFNumeroDigito,
                        depESTpDepESocial, depESDepPrevid, depESIncapFisicaMental, depESPlanPrivSaude)
VALUES (7201, 1, 'Lucas Martins', DATE '2019-05-02', 3, '39182746591', '03', '0', 0, 0);

-- The branch's responsible doctor that the admission (S-2200) looks up: Dr. Paulo (SAU_MEDICO 1) for branch 1.
CREATE TABLE IF NOT EXISTS SAU_MEDICO_RESP (smrCodEmpresa VARCHAR, smrNroFilial INTEGER, smrCodMedico INTEGER,
                                            PRIMARY KEY (smrCodEmpresa, smrNroFilial));
INSERT INTO SAU_MEDICO_RESP (smrCodEmpresa, smrNroFilial, smrCodMedico) VALUES ('01', 1, 1) ON CONFLICT DO NOTHING;

-- The code tables the worker events translate the person's codes with (eSocial/RAIS code of each):
-- race 1 white, education 09 higher education and 11 doctorate, civil state 1 single and 2 married,
-- nationality 10 Brazilian (country 105).
INSERT INTO RACACOR (cadCodDetAssunto, cadDenominacao, cadCodRais)
SELECT '1', 'Branca', '1' WHERE NOT EXISTS (SELECT 1 FROM RACACOR WHERE cadCodDetAssunto = '1');
INSERT INTO GRAUINST (cadCodDetAssunto, cadDenominacao, cadCodRais, cadGrauInstESocial)
SELECT v.* FROM (VALUES ('09', 'Superior completo', '09', '09'), ('11', 'Doutorado', '11', '11')) AS v
WHERE NOT EXISTS (SELECT 1 FROM GRAUINST WHERE cadCodDetAssunto IN ('09', '11'));
INSERT INTO ESTCIVIL (cadCodDetAssunto, cadDenominacao, cadCodRais)
SELECT v.* FROM (VALUES ('1', 'Solteiro', '1'), ('2', 'Casado', '2')) AS v
WHERE NOT EXISTS (SELECT 1 FROM ESTCIVIL WHERE cadCodDetAssunto IN ('1', '2'));
INSERT INTO NACIONAL (cadCodDetAssunto, cadDenominacao, cadCodRais)
SELECT '10', 'Brasileira', '105' WHERE NOT EXISTS (SELECT 1 FROM NACIONAL WHERE cadCodDetAssunto = '10');
