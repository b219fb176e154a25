-- 009_DraneRio, eSocial table events S-1000 … S-1080 (menu Eventos eSocial › Tabelas): what their
-- updates read besides d009_esocial.sql's rows. GPS 3 of company 01, branch 1 (enabled, eSocial kind
-- of collection 1 = the branch's CNPJ), the establishment S-1005 sends and the one S-1020's lotações
-- are tied to; the payroll columns of the seeded rubrics that the rubric class reads as filled
-- (kind of reference, limits, order, print, priority, ...), so S-1010 finds them.
-- Loaded after d009_esocial.sql and d009_operacao.sql (names sort so).
INSERT INTO GPRS (grpCodEmpresa, grpCodGRPS, grpDenominacao, grpTipoRecolhimento, grpCodRecolhimento, grpCodFPAS,
                  grpCodTerceiros, grpAliqSAT, grpAliqRATAjustada, grpAliqFAPOPP, grpCodPgGPS, grpNroFilial, grpHabilitado,
                  grpESTipoRecolhimento, grpCNAEPreponderante)
SELECT '01', 3, 'GPS Matriz', 1, '115', '515', '0115', 2.00, 2.00, 1.0000, '2100', 1, 0, 1, '4711302'
WHERE NOT EXISTS (SELECT 1 FROM GPRS WHERE grpCodEmpresa = '01' AND grpCodGRPS = 3);

UPDATE RUBRICA SET rubTipo = COALESCE(rubTipo, 'P'), rubComposicao = COALESCE(rubComposicao, '0'),
       rubTipoReferencia = COALESCE(rubTipoReferencia, '0'), rubReferMinima = COALESCE(rubReferMinima, 0),
       rubReferMaxima = COALESCE(rubReferMaxima, 0), rubValorMinimo = COALESCE(rubValorMinimo, 0),
       rubValorMaximo = COALESCE(rubValorMaximo, 0), rubOrdemEmissao = COALESCE(rubOrdemEmissao, '0'),
       rubIndImpressao = COALESCE(rubIndImpressao, 1), rubPrioridade = COALESCE(rubPrioridade, '0'),
       rubValorUnitario = COALESCE(rubValorUnitario, 0), rubGravaFicha = COALESCE(rubGravaFicha, '1'),
       rubParticipaRateio = COALESCE(rubParticipaRateio, '0'), rubRateioRubrBase = COALESCE(rubRateioRubrBase, '0'),
       rubAutoComplem = COALESCE(rubAutoComplem, '0')
WHERE rubCodEmpresa = '01';

-- S-1035 public careers: the eSocial columns of the positions and one public career (Professor).
ALTER TABLE CES_CARGO ADD COLUMN IF NOT EXISTS ESCargoPublico INTEGER, ADD COLUMN IF NOT EXISTS ESacumCargo INTEGER,
    ADD COLUMN IF NOT EXISTS EScontagemEsp INTEGER, ADD COLUMN IF NOT EXISTS ESdedicExcl VARCHAR(1),
    ADD COLUMN IF NOT EXISTS ESnrLei VARCHAR(12), ADD COLUMN IF NOT EXISTS ESdtLei DATE, ADD COLUMN IF NOT EXISTS ESsitCargo INTEGER;
INSERT INTO CES_CARGO (CodEmpresa, CodCargo, Denominacao, CodCBO, ESCargoPublico, ESacumCargo, EScontagemEsp, ESdedicExcl,
                       ESnrLei, ESdtLei, ESsitCargo)
VALUES ('01', 'PRF', 'Professor', '231205', 1, 2, 1, 'N', '1234/2020', '2020-03-01', 1) ON CONFLICT DO NOTHING;

-- S-1040 functions of trust: one gratification of table T1 marked as an eSocial function (CBO 142105).
INSERT INTO GRATIF_VALOR (gvlCodEmpresa, gvlCodTabela, gvlDataVigencia, gvlCodGratificacao, gvlDenominacao,
                          gvlValorGratificacao, gvlCodCBO, gvlIdFuncaoConfESocial)
SELECT '01', 'T1', DATE '2024-01-01', 'G01', 'Chefe de Setor', 1500.00, '142105', 1
WHERE NOT EXISTS (SELECT 1 FROM GRATIF_VALOR WHERE gvlCodEmpresa = '01' AND gvlCodGratificacao = 'G01');

-- S-1050 schedules: H01 (d009_esocial.sql gives its days) in use; the schedule class reads Habilitado 0 or
-- empty as in use (1 is disabled).
UPDATE RGL_HORARIO SET Habilitado = 0 WHERE CodEmpresa = '01' AND CodHorario = 'H01';

-- S-1080 port operators: GPS 4 of branch 2, eSocial kind of collection 8 (port operator), the operator's CNPJ.
INSERT INTO GPRS (grpCodEmpresa, grpCodGRPS, grpDenominacao, grpTipoRecolhimento, grpCodRecolhimento, grpCodFPAS,
                  grpCodTerceiros, grpAliqSAT, grpAliqRATAjustada, grpAliqFAPOPP, grpCodPgGPS, grpNroFilial, grpHabilitado,
                  grpESTipoRecolhimento, grpCNAEPreponderante, grpCodCgcTomador, grpTipoEmpresaTomador, grpRazaoSocialTomador)
SELECT '01', 4, 'GPS Operador Portuario', 1, '115', '680', '0115', 3.00, 3.00, 1.0000, '2100', 2, 0, 8, '5231101',
       '33444555000172', 1, 'Porto Operador S.A.'
WHERE NOT EXISTS (SELECT 1 FROM GPRS WHERE grpCodEmpresa = '01' AND grpCodGRPS = 4);

-- S-1070 processes: one administrative process of branch 1 with its suspension (decision of 01/02/2024).
INSERT INTO ESO_PROCESSO_ESOCIAL (eprCodEmpresa, eprNroFilial, eprNrProcesso, eprTpProcesso, eprDtInicio, eprIndAutoriaProcJud,
                                  eprIndMatProc, eprCodSusp, eprIndDecisao, eprDtDecisao, eprIndDeposito)
VALUES ('01', 1, '12345678901234567', 1, DATE '2024-01-01', 1, 1, '1', 1, DATE '2024-02-01', 0) ON CONFLICT DO NOTHING;
