-- 009_DraneRio, the communication panel's grids and the S-1200 staging rows (Painel2Tests).
-- Loaded after d009_esocial.sql, whose tables it completes.

-- The panel's events of a batch show eSocial's answer to each event (code and text in eight parts).
ALTER TABLE ESO_PROT_CONT_EVT ADD COLUMN IF NOT EXISTS codRespostaEvento VARCHAR,
    ADD COLUMN IF NOT EXISTS DescRespEventoA VARCHAR, ADD COLUMN IF NOT EXISTS DescRespEventoB VARCHAR,
    ADD COLUMN IF NOT EXISTS DescRespEventoC VARCHAR, ADD COLUMN IF NOT EXISTS DescRespEventoD VARCHAR,
    ADD COLUMN IF NOT EXISTS DescRespEventoE VARCHAR, ADD COLUMN IF NOT EXISTS DescRespEventoF VARCHAR,
    ADD COLUMN IF NOT EXISTS DescRespEventoG VARCHAR, ADD COLUMN IF NOT EXISTS DescRespEventoH VARCHAR;
UPDATE ESO_PROT_CONT_EVT SET codRespostaEvento = '401', DescRespEventoA = 'Lote com erro de schema'
WHERE CodProtControle = 'HP0122026120214000000000' AND codRespostaEvento IS NULL;
