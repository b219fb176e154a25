-- 009_DraneRio, start and main window: the audit trail the main window writes (password
-- change, lock and unlock), and a second company (09, one branch, eSocial production environment)
-- with its profile grants, so that the company pick of MDIObteLorial has a choice.
-- Loaded by db/start.sh after schema.sql and before seed.sql (company 01 and the users come from there).

CREATE TABLE IF NOT EXISTS SIS_TRILHA_AUDITORIA (
    DataHora TIMESTAMP,
    CodUsuario VARCHAR(20),
    CodEmpresa VARCHAR(10),
    NroModulo INTEGER,
    NroEstacao INTEGER,
    Estacao VARCHAR(60),
    Descricao VARCHAR(255)
);

INSERT INTO EMPRESA (empCodEmpresa, empRazaoSocial, empNomeFantasia, empCodEmpresaMae, empTipoEmpresa,
                     empNroLicenca, empNroEstacoes) VALUES
    ('09', 'Comercial Segunda S.A.', 'Segunda', '09', '1', 0, 5);

INSERT INTO FILIAL (filCodEmpresa, filNroFilial, filNomeFilial, filCGCCompleto, filCodTipoLogradouro, filEndRua,
                    filEndNumero, filEndBairro, filEndCidade, filEndEstado, filEndCEP, filTelefone, filEndComplem,
                    filRamal, filHabilitado) VALUES
    ('09', 1, 'Sede', '44555666000190', 'R', 'Rua XV de Novembro', '50', 'Centro', 'Curitiba', 'PR', '80020000',
     '41-32220000', '', '', 0);

INSERT INTO EMPRESA_DESCRITOR (dcrCodEmpresa, dcrCodEmpBenef, dcrCodEmpCargo, dcrCodEmpCCusto, dcrCodEmpEquip,
                               dcrCodEmpExMed, dcrCodEmpHorar, dcrCodEmpLotac, dcrCodEmpPrest, dcrCodEmpRubrica,
                               dcrCodEmpTpFolha) VALUES
    ('09', '09', '09', '09', '09', '09', '09', '09', '09', '09', '09');

INSERT INTO SIS_PERFIL_EMPRESA (CodPerfil, CodEmpresa) VALUES ('SUPERVISOR', '09'), ('OPERADOR', '09');
INSERT INTO SIS_PERFIL_FILIAL (CodPerfil, CodEmpresa, NroFilial) VALUES ('SUPERVISOR', '09', 1), ('OPERADOR', '09', 1);
INSERT INTO SIS_USUARIO_EMPRESA (CodUsuario, CodEmpresa) VALUES ('SUPERVISOR', '09'), ('OPERADOR', '09');
INSERT INTO ESTACAO_TRABALHO (etbCodEmpresa, etbNroEstacao, etbLogin, etbLogout) VALUES ('09', 1, 0, 0);

-- eSocial: company parameter 1 = branch of the employer; branch 630 = tpAmb 1 (production).
INSERT INTO PARAMETRO_ESOCIAL_EMPRESA (parEmpCodEmpresa, parEmpNroSequencial, parEmpNomeParametro,
                                       parEmpConteudoParam) VALUES
    ('09', 1, 'Filial do empregador', '1');
INSERT INTO PARAMETRO_ESOCIAL_FILIAL (parFilCodEmpresa, parFilNroFilial, parFilNroSequencial, parFilNomeParametro,
                                      parFilConteudoParam) VALUES
    ('09', 1, 630, 'Tipo de ambiente', '1');

-- The database's version as the update services record it (CR_f76GetDBVersao reads "<version>SP<nn>";
-- the health screens take the service pack number from it).
INSERT INTO DB_VERSAO (dbvVersao, dbvDataGeracao) VALUES ('7710SP03', '2024-01-02');

-- The eSocial protocol control with its receipt column (update service 693): the main window's
-- Saneamento and Painel de Comunicação items open only when ESO_PROT_CONT_EVT.NrRecibo is there.
CREATE TABLE IF NOT EXISTS ESO_PROT_CONT_EVT (NrRecibo VARCHAR(40));
ALTER TABLE ESO_PROT_CONT_EVT ADD COLUMN IF NOT EXISTS NrRecibo VARCHAR(40);
