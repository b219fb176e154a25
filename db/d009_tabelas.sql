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
