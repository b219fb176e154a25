-- 009_DraneRio, the communication panel's grids and the S-1200 staging rows (Painel2Tests).
-- Loaded after d009_esocial.sql, whose tables it completes.

-- The panel's events of a batch show eSocial's answer to each event (code and text in eight parts;
-- the summary window also its application version).
ALTER TABLE ESO_PROT_CONT_EVT ADD COLUMN IF NOT EXISTS codRespostaEvento VARCHAR, ADD COLUMN IF NOT EXISTS versaoAplicEvento VARCHAR,
    ADD COLUMN IF NOT EXISTS DescRespEventoA VARCHAR, ADD COLUMN IF NOT EXISTS DescRespEventoB VARCHAR,
    ADD COLUMN IF NOT EXISTS DescRespEventoC VARCHAR, ADD COLUMN IF NOT EXISTS DescRespEventoD VARCHAR,
    ADD COLUMN IF NOT EXISTS DescRespEventoE VARCHAR, ADD COLUMN IF NOT EXISTS DescRespEventoF VARCHAR,
    ADD COLUMN IF NOT EXISTS DescRespEventoG VARCHAR, ADD COLUMN IF NOT EXISTS DescRespEventoH VARCHAR;
UPDATE ESO_PROT_CONT_EVT SET codRespostaEvento = '401', DescRespEventoA = 'Lote com erro de schema'
WHERE CodProtControle = 'HP0122026120214000000000' AND codRespostaEvento IS NULL;

-- The summary window (f77ESOPainelComunicacaoResumo) shows the batch's answers too: to its sending
-- (code and text in eight parts) and to its processing (application version, code, text).
ALTER TABLE ESO_PROT_CONT ADD COLUMN IF NOT EXISTS codRespostaEnvio VARCHAR,
    ADD COLUMN IF NOT EXISTS DescRespEnvioA VARCHAR, ADD COLUMN IF NOT EXISTS DescRespEnvioB VARCHAR,
    ADD COLUMN IF NOT EXISTS DescRespEnvioC VARCHAR, ADD COLUMN IF NOT EXISTS DescRespEnvioD VARCHAR,
    ADD COLUMN IF NOT EXISTS DescRespEnvioE VARCHAR, ADD COLUMN IF NOT EXISTS DescRespEnvioF VARCHAR,
    ADD COLUMN IF NOT EXISTS DescRespEnvioG VARCHAR, ADD COLUMN IF NOT EXISTS DescRespEnvioH VARCHAR,
    ADD COLUMN IF NOT EXISTS versaoAplicProc VARCHAR, ADD COLUMN IF NOT EXISTS CodrespostaProc VARCHAR,
    ADD COLUMN IF NOT EXISTS DescRespProcA VARCHAR, ADD COLUMN IF NOT EXISTS DescRespProcB VARCHAR,
    ADD COLUMN IF NOT EXISTS DescRespProcC VARCHAR, ADD COLUMN IF NOT EXISTS DescRespProcD VARCHAR,
    ADD COLUMN IF NOT EXISTS DescRespProcE VARCHAR, ADD COLUMN IF NOT EXISTS DescRespProcF VARCHAR,
    ADD COLUMN IF NOT EXISTS DescRespProcG VARCHAR, ADD COLUMN IF NOT EXISTS DescRespProcH VARCHAR;
UPDATE ESO_PROT_CONT SET codRespostaEnvio = '201', DescRespEnvioA = 'Lote recebido com sucesso'
WHERE CodProtControle = 'HP0122026120214000000000' AND codRespostaEnvio IS NULL;
