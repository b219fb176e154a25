-- 009_DraneRio, eSocial seed that completes rows another part's file makes: the contract data of the
-- workers of company 01 that etiquetas.sql seeds (PESSOA_FUNC 1001-1004), with the eSocial category
-- (101 employee), the SEFIP category, the GPS and the kind of salary that the eSocial events read;
-- GPS 1 of company 01, which their payroll sheets name, when no part's file made it.
-- Named so that db/start.sh loads it after every part's file (those rows exist by then) and before
-- seed.sql; d009_esocial.sql holds the tables and the other rows.
UPDATE PESSOA_FUNC SET pfuESCodCateg = '101', pfuCategTrab = '01', pfuCodGRPS = 1, pfuTipoSalario = '1'
WHERE pfuCodPessoa IN (1001, 1002, 1003, 1004) AND pfuESCodCateg IS NULL;

INSERT INTO GPRS (grpCodEmpresa, grpCodGRPS, grpDenominacao, grpTipoRecolhimento, grpCodRecolhimento, grpCodFPAS,
                  grpCodTerceiros, grpAliqSAT, grpAliqRATAjustada, grpAliqFAPOPP, grpCodPgGPS, grpNroFilial, grpHabilitado)
SELECT '01', 1, 'GPS Empresa', 1, '115', '515', '0115', 2.00, 2.00, 1.0000, '2100', 1, 1
WHERE NOT EXISTS (SELECT 1 FROM GPRS WHERE grpCodEmpresa = '01' AND grpCodGRPS = 1);
