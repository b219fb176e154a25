-- 009_DraneRio, eSocial return events (S-5001, S-5002, S-5011, S-5012): the rows of a screen's list
-- that CR77Lib.pCarregaTempRetorno hands to the return report, one set per station. The periodic
-- events menu also asks for this table before it opens (update service 754).

CREATE TABLE IF NOT EXISTS ESO_TEMP_RETORNO_5000 (
    NroEstacao INTEGER,
    Evento VARCHAR(6),                      -- event listed: S-1200, S-1210, S-1299, S-2299, S-2399
    EventoRetorno VARCHAR(6),               -- return event: S-5001, S-5002, S-5011, S-5012
    nrRecibo VARCHAR(40),                   -- receipt of eSocial's return (ESO_S5001_BASETRAB.nrRecArqBase ...)
    CodEmpresa VARCHAR(10),
    Competencia VARCHAR(7),
    NroFilial VARCHAR(4),
    cpfTrab VARCHAR(11),
    nomeTrab VARCHAR(70),
    indApuracao VARCHAR(30),
    perApuracao VARCHAR(7),
    tpInscricao VARCHAR(20),
    nrInscricao VARCHAR(18)
);
